' Prepares and sends an e-mail for one client, supplier, repair-order or rental-service document
' described by objInformes.struDatosEnvioEmail. On load the form fills the recipient, the list of
' alternative addresses and the list of linked files from the database. It builds the subject and
' body from the user's configured wording plus an HTML signature. It then exports `report` to the
' user's PDF folder, can merge that file with stored header and footer pages, and attaches it
' together with clause reports and article documents. Attachments collect in the shared
' objEnviarEmails object, which is cleared at the start of each load and used by nbEnviar when it
' sends.
Imports System.IO
Imports Funciones
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit
Imports iTextSharp.text.pdf
Imports iTextSharp.text

''' <summary>
''' Form for one outgoing document e-mail; everything it shows is derived in the Load handler from
''' struDatosEnvioEmail and sNombreInfo.
''' </summary>
Public Class frmEnviarEmail
    ''' <summary>
    ''' Report name as stored in InformesNew. The caller must set it before the form loads, because
    ''' Load reads bUtilizaPdfs by it and ProcessPdf reads the header and footer PDFs by it.
    ''' </summary>
    Public sNombreInfo As String

    ''' <summary>
    ''' Runs the preparation in a fixed order: recipient, alternative addresses, linked files,
    ''' subject and body, then the exported PDF and the other attachments. Body clears lstAdjuntos,
    ''' so it runs before the first AdjuntarArchivo call in this handler.
    ''' </summary>
    Private Sub frmEnviarEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        objFunciones.InicializaForm(Me, "")

        txtTo.Text = ""
        ' objEnviarEmails is not created by this form, so files left from an earlier send are
        ' removed before any file of this document is added.
        objEnviarEmails.m_arAttachment.Clear()
        ' Hands this form's list control to the mailer object; Body empties its items later in
        ' this handler.
        objEnviarEmails.lstAdjuntos = lstAdjuntos

        Dim sTabla As String
        sTabla = objInformes.struDatosEnvioEmail.sTablaDoc
        ' The four client tables read the address from Clientes. Every other table,
        ' OrdenReparacion and ServiciosAlqRuta included, uses the lookup in Proveedores.
        Select Case sTabla
            Case "PreClientes", "PedClientes", "AlbClientes", "FacClientes"
                txtTo.Text = objFunciones.Vinculo("Clientes", "strEmail", "numCdCliente", objInformes.struDatosEnvioEmail.nCodigoCliPro, NumTipoDato.Numerico, NumTipoDato.Texto, "", False, Nothing)
            Case Else
                txtTo.Text = objFunciones.Vinculo("Proveedores", "strEmail", "numCdProveedor", objInformes.struDatosEnvioEmail.nCodigoCliPro, NumTipoDato.Numerico, NumTipoDato.Texto, "", False, Nothing)
        End Select

        OtrasDireccionesEmail(objInformes.struDatosEnvioEmail.sTablaDoc, objInformes.struDatosEnvioEmail.nCodigoCliPro)
        CargaDocuAdjuntos(objInformes.struDatosEnvioEmail.sNumDoc, objInformes.struDatosEnvioEmail.sTablaDoc)

        Body(objInformes.struDatosEnvioEmail.sTablaDoc, objInformes.struDatosEnvioEmail.nCodigoCliPro, objInformes.struDatosEnvioEmail.sNumDoc, objInformes.struDatosEnvioEmail.bAlquiler)

        Dim sCliPro As String = ""
        ' sCliPro stays empty for any table outside these eight, so those file names get no name
        ' suffix.
        Select Case objInformes.struDatosEnvioEmail.sTablaDoc
            Case "PreClientes", "PedClientes", "AlbClientes", "FacClientes"
                sCliPro = objFunciones.Vinculo("Clientes", "strNombre", "numCdCliente", objInformes.struDatosEnvioEmail.nCodigoCliPro, NumTipoDato.Numerico, NumTipoDato.Texto, "", False, Nothing)
                ' The name is passed through CaracterNoValidoWindows because it becomes part of
                ' the PDF file name built below.
                sCliPro = " - " & objFunciones.CaracterNoValidoWindows(sCliPro)
            Case "PreProveedores", "PedProveedores", "AlbProveedores", "FacProveedores"
                sCliPro = objFunciones.Vinculo("Proveedores", "strNombre", "numCdProveedor", objInformes.struDatosEnvioEmail.nCodigoCliPro, NumTipoDato.Numerico, NumTipoDato.Texto, "", False, Nothing)
                sCliPro = " - " & objFunciones.CaracterNoValidoWindows(sCliPro)
        End Select

        Dim sRutaCompletaPdf As String

        Dim sRutaPdf As String
        ' Each part of the file name is trimmed and stripped of CR and LF characters before
        ' concatenation, the configured folder included.
        sRutaPdf = objConfiguracion.struConfiUsuarios.RutaPDF.Trim.Replace(Environment.NewLine, "").Replace(vbCrLf, "").Replace(vbLf, "").Replace(vbCr, "")
        Dim sTipoDoc As String
        ' The first three letters of the table name give the prefix. For example, FacClientes
        ' gives Fac and OrdenReparacion gives Ord.
        sTipoDoc = Strings.Left(objInformes.struDatosEnvioEmail.sTablaDoc, 3).Trim.Replace(Environment.NewLine, "").Replace(vbCrLf, "").Replace(vbLf, "").Replace(vbCr, "")
        Dim sCodDoc As String
        sCodDoc = objInformes.struDatosEnvioEmail.sNumDoc.Trim.Replace(Environment.NewLine, "").Replace(vbCrLf, "").Replace(vbLf, "").Replace(vbCr, "")
        Dim sCliPro2 As String
        sCliPro2 = sCliPro.TrimEnd.Replace(Environment.NewLine, "").Replace(vbCrLf, "").Replace(vbLf, "").Replace(vbCr, "")

        ' With RutaPDF D:\Pdf, table FacClientes, number F-0012 and client Cliente Uno, this gives
        ' D:\Pdf\Fac. F-0012 - Cliente Uno.pdf. For OrdenReparacion 57 it gives D:\Pdf\Ord.
        ' 57.pdf. FileMode.Create overwrites an existing file of that name.
        sRutaCompletaPdf = sRutaPdf & "\" & sTipoDoc & ". " & sCodDoc & sCliPro2 & ".pdf"

        ' An export error is only shown in a message box; the handler goes on and still attaches
        ' the path.
        Try
            Using fs As New System.IO.FileStream(sRutaCompletaPdf, System.IO.FileMode.Create)
                report.ExportToPdf(fs)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' The path is attached before ProcessPdf runs, and ProcessPdf writes its merged result
        ' back to this same path, so the attachment ends up pointing at the merged file. Any
        ' change there must keep the output at sPdfResultado.
        objEnviarEmails.AdjuntarArchivo(sRutaCompletaPdf)

        Dim bUtilizaPdfs As Boolean
        ' The flag comes from the InformesNew row whose sNombreReport equals sNombreInfo and is
        ' converted to Boolean on assignment.
        bUtilizaPdfs = objFunciones.Vinculo("InformesNew", "bUtilizaPdfs", "sNombreReport", sNombreInfo, NumTipoDato.Texto, NumTipoDato.Booleano, "", False, Nothing)
        If bUtilizaPdfs Then ProcessPdf(sRutaCompletaPdf)

        ' Clause reports are added only when ImpClausulas is on and the document is a client or
        ' supplier quote. Other tables get none.
        If objConfiguracion.struConfiGeneral.ImpClausulas Then
            If objInformes.struDatosEnvioEmail.sTablaDoc = "PreClientes" Then
                ' Returns one row per distinct clause report name among the families of the
                ' quote's articles. Families with an empty clause are excluded, and apostrophes in
                ' the number are doubled for the SQL literal.
                Dim sSqlClausulas As String = "SELECT DISTINCT Familias.strClausula FROM ConPreClientes INNER JOIN Articulos ON ConPreClientes.strReferencia = Articulos.strReferencia INNER JOIN Familias ON Articulos.strCodFamilia = Familias.strCdFamilia WHERE Familias.strClausula <> '' AND ConPreClientes.strNumPresupuesto='" & Replace(objInformes.struDatosEnvioEmail.sNumDoc, "'", "''") & "'"
                Dim dtClausulas As DataTable = objFunciones.LlenarDataTable(sSqlClausulas, False, Nothing)

                If dtClausulas.Rows.Count > 0 Then
                    For Each rowClausulas As DataRow In dtClausulas.Rows
                        ' Each clause report is filtered to the same quote number, exported to
                        ' RutaPDF\<clause> <number>.pdf and attached. A failure on one clause is
                        ' shown, and the loop continues with the next one.
                        Dim rptClausula As XtraReport = objInformes.DameRpt(rowClausulas("strClausula"), "Cláusulas", " WHERE PreClientes.strNumPresupuesto='" & Replace(objInformes.struDatosEnvioEmail.sNumDoc, "'", "''") & "'", True)
                        Dim sNombreFichero As String
                        sNombreFichero = objConfiguracion.struConfiUsuarios.RutaPDF & "\" & rowClausulas("strClausula") & " " & objInformes.struDatosEnvioEmail.sNumDoc & ".pdf"
                        Try
                            Using fs As New System.IO.FileStream(sNombreFichero, System.IO.FileMode.Create)
                                rptClausula.ExportToPdf(fs)
                            End Using
                            objEnviarEmails.AdjuntarArchivo(sNombreFichero)
                        Catch ex As Exception
                            objMsgBoxVoz.Show(ex.Message, False, False, False, "", "")
                        End Try
                    Next
                End If
            End If


            ' Same steps for supplier quotes, using strClausulaProve and the supplier line and
            ' header tables.
            If objInformes.struDatosEnvioEmail.sTablaDoc = "PreProveedores" Then
                Dim sSqlClausulasProve As String = "SELECT DISTINCT Familias.strClausulaProve FROM ConPreProveedores INNER JOIN Articulos ON ConPreProveedores.strReferencia = Articulos.strReferencia INNER JOIN Familias ON Articulos.strCodFamilia = Familias.strCdFamilia WHERE Familias.strClausulaProve <> '' AND ConPreProveedores.strNumPresupuesto='" & Replace(objInformes.struDatosEnvioEmail.sNumDoc, "'", "''") & "'"
                Dim dtClausulasProve As DataTable = objFunciones.LlenarDataTable(sSqlClausulasProve, False, Nothing)

                If dtClausulasProve.Rows.Count > 0 Then
                    For Each rowClausulas As DataRow In dtClausulasProve.Rows
                        Dim rptClausula As XtraReport = objInformes.DameRpt(rowClausulas("strClausulaProve"), "Cláusulas Proveedores", " WHERE PreProveedores.strNumPresupuesto='" & Replace(objInformes.struDatosEnvioEmail.sNumDoc, "'", "''") & "'", True)
                        Dim sNombreFichero As String
                        sNombreFichero = objConfiguracion.struConfiUsuarios.RutaPDF & "\" & rowClausulas("strClausulaProve") & " " & objInformes.struDatosEnvioEmail.sNumDoc & ".pdf"
                        Try
                            Using fs As New System.IO.FileStream(sNombreFichero, System.IO.FileMode.Create)
                                rptClausula.ExportToPdf(fs)
                            End Using
                            objEnviarEmails.AdjuntarArchivo(sNombreFichero)
                        Catch ex As Exception
                            objMsgBoxVoz.Show(ex.Message, False, False, False, "", "")
                        End Try
                    Next
                End If
            End If
        End If

        'RECUPERACIÓN Y ADHESIÓN DE DOCUMENTOS ADJUNTOS DE LOS ARTÍCULOS
        AdjuntarDocsDeArticulos()

        ' The toolbar and message editor are shown only after every attachment has been prepared.
        tnpBarra.Visible = True
        richEditMensaje.Visible = True
        richEditMensaje.BringToFront()
    End Sub

    ''' <summary>
    ''' Fills lstArchivosVinculados with file paths stored in Docu_Fotos for this document. The
    ''' table name selects the strTipoDoc label and, for client and supplier tables, the header
    ''' field used to find a linked CRM event. Unknown tables return before any query. These paths
    ''' are only offered here; nbEnviar attaches just the checked ones.
    ''' </summary>
    Private Sub CargaDocuAdjuntos(ByVal sNumDoc As String, ByVal sTabla As String)
        Dim sSql As String
        Dim sCampoNumDoc As String = ""
        Select Case sTabla
            Case "PreProveedores"
                sSql = "SELECT * FROM Docu_Fotos WHERE strTipoDoc='Presupuesto Compra' AND strNumDoc='" & Replace(sNumDoc, "'", "''") & "'"
                sCampoNumDoc = "strNumPresupuesto"
            Case "PedProveedores"
                sSql = "SELECT * FROM Docu_Fotos WHERE strTipoDoc='Pedido Compra' AND strNumDoc='" & Replace(sNumDoc, "'", "''") & "'"
                sCampoNumDoc = "strNumPedido"
            Case "AlbProveedores"
                sSql = "SELECT * FROM Docu_Fotos WHERE strTipoDoc='Albaran Compra' AND strNumDoc='" & Replace(sNumDoc, "'", "''") & "'"
                sCampoNumDoc = "strNumAlbaran"
            Case "FacProveedores"
                sSql = "SELECT * FROM Docu_Fotos WHERE strTipoDoc='Factura Compra' AND strNumDoc='" & Replace(sNumDoc, "'", "''") & "'"
                sCampoNumDoc = "strNumFactura"
            Case "PreClientes"
                sSql = "SELECT * FROM Docu_Fotos WHERE strTipoDoc='Presupuesto Venta' AND strNumDoc='" & Replace(sNumDoc, "'", "''") & "'"
                sCampoNumDoc = "strNumPresupuesto"
            Case "PedClientes"
                sSql = "SELECT * FROM Docu_Fotos WHERE strTipoDoc='Pedido Venta' AND strNumDoc='" & Replace(sNumDoc, "'", "''") & "'"
                sCampoNumDoc = "strNumPedido"
            Case "AlbClientes"
                sSql = "SELECT * FROM Docu_Fotos WHERE strTipoDoc='Albaran Venta' AND strNumDoc='" & Replace(sNumDoc, "'", "''") & "'"
                sCampoNumDoc = "strNumAlbaran"
            Case "FacClientes"
                sSql = "SELECT * FROM Docu_Fotos WHERE strTipoDoc='Factura Venta' AND strNumDoc='" & Replace(sNumDoc, "'", "''") & "'"
                sCampoNumDoc = "strNumFactura"
            ' OrdenReparacion and ServiciosAlqRuta set no header field. They never reach the CRM
            ' step, which covers only the four client tables.
            Case "OrdenReparacion"
                sSql = "SELECT * FROM Docu_Fotos WHERE strTipoDoc='Orden Reparacion' AND strNumDoc='" & Replace(sNumDoc, "'", "''") & "'"
            Case "ServiciosAlqRuta"
                sSql = "SELECT * FROM Docu_Fotos WHERE strTipoDoc='Servicio Alquiler' AND strNumDoc='" & Replace(sNumDoc, "'", "''") & "'"
            Case Else
                Exit Sub
        End Select

        Dim dtDocumentosInforme = objFunciones.LlenarDataTable(sSql, False, Nothing)
        For Each row As DataRow In dtDocumentosInforme.Rows
            ' Rows with a null or empty strRutaImagen are skipped, so the list holds only
            ' non-empty paths.
            If objFunciones.QuitarNulo(row("strRutaImagen")) <> "" Then
                lstArchivosVinculados.Items.Add(row("strRutaImagen"))
            End If
        Next
        Select Case sTabla
            Case "PreClientes", "PedClientes", "AlbClientes", "FacClientes"

                'RECUPERACIÓN DE EVENTOS CRM ASOCIADOS AL DOCUMENTO PROSPECTADO DE VENTAS
                Dim nIdEvento As Long
                ' numIdEvento is read from the document header through its number field, for
                ' example strNumFactura for FacClientes. A value of zero means no event and skips
                ' the second query.
                nIdEvento = objFunciones.Vinculo(sTabla, "numIdEvento", sCampoNumDoc, sNumDoc, NumTipoDato.Texto, NumTipoDato.Numerico, "", False, Nothing)
                If nIdEvento <> 0 Then
                    ' Event files are stored in Docu_Fotos under the Eventos_CRM type, with the
                    ' event id as text in strNumDoc.
                    sSql = "SELECT * FROM Docu_Fotos WHERE strTipoDoc='Eventos_CRM' AND strNumDoc='" & nIdEvento & "'"
                    dtDocumentosInforme = objFunciones.LlenarDataTable(sSql, False, Nothing)
                    For Each row As DataRow In dtDocumentosInforme.Rows
                        If objFunciones.QuitarNulo(row("strRutaImagen")) <> "" Then
                            lstArchivosVinculados.Items.Add(row("strRutaImagen"))
                        End If
                    Next
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Adds alternative recipients to lstEmailsContactos from three sources in turn. First come the
    ''' delivery or pickup addresses of the client or supplier, then its contact entries whose
    ''' strNumero contains an @, then every representative's strEmail. Addresses are not
    ''' de-duplicated, so one found in two sources appears twice.
    ''' </summary>
    Private Sub OtrasDireccionesEmail(ByVal sTabla As String, ByVal nCodCliPro As Long)

        Dim sSql As String
        Select Case sTabla
            ' OrdenReparacion uses the client tables here. ServiciosAlqRuta falls to Else and gets
            ' no extra addresses, not even the representatives.
            Case "PreClientes", "PedClientes", "AlbClientes", "FacClientes", "OrdenReparacion"
                sSql = "SELECT strEmail FROM DomEnvioClien WHERE numIdCliente=" & nCodCliPro
            Case "PreProveedores", "PedProveedores", "AlbProveedores", "FacProveedores"
                sSql = "SELECT strEmail FROM DomRecoProv WHERE numIdProve=" & nCodCliPro
            Case Else
                Exit Sub
        End Select

        Dim dtOtrosEmails = objFunciones.LlenarDataTable(sSql, False, Nothing)

        For Each row As DataRow In dtOtrosEmails.Rows
            If objFunciones.QuitarNulo(row("strEmail")) <> "" Then
                lstEmailsContactos.Items.Add(row("strEmail"))
            End If
        Next

        Select Case sTabla
            Case "PreClientes", "PedClientes", "AlbClientes", "FacClientes", "OrdenReparacion"
                ' The LIKE '%@%' filter keeps only contact entries whose strNumero contains an @
                ' character.
                sSql = "SELECT strNumero FROM ConCliente WHERE numCdCliente=" & nCodCliPro & " AND strNumero LIKE'%@%'"
            Case "PreProveedores", "PedProveedores", "AlbProveedores", "FacProveedores"
                sSql = "SELECT strNumero FROM ConProve WHERE numCdProve=" & nCodCliPro & " AND strNumero LIKE'%@%'"
        End Select

        dtOtrosEmails = objFunciones.LlenarDataTable(sSql, False, Nothing)

        For Each row As DataRow In dtOtrosEmails.Rows
            If objFunciones.QuitarNulo(row("strNumero")) <> "" Then
                lstEmailsContactos.Items.Add(row("strNumero"))
            End If
        Next

        ' This query has no filter, so every representative with a non-empty address is offered
        ' for every document.
        sSql = "SELECT strEmail FROM Representantes"

        dtOtrosEmails = objFunciones.LlenarDataTable(sSql, False, Nothing)

        For Each row As DataRow In dtOtrosEmails.Rows
            If objFunciones.QuitarNulo(row("strEmail")) <> "" Then
                lstEmailsContactos.Items.Add(row("strEmail"))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds the subject and the plain message text from the current user's ConfiguracionUsuarios
    ''' row, using fixed Spanish wording for each empty field, then appends the user's signature.
    ''' Each returned row overwrites the subject and body; if no row is returned, both stay as they
    ''' were.
    ''' </summary>
    Sub Body(ByVal sTablaDoc As String, ByVal numCodigo As Long, ByVal sNumDoc As String, ByVal bAlquiler As Boolean)
        Dim sCliProve As String
        Dim sTitulo As String
        Dim nIdEvento As Long
        Dim sReferencia As String
        Dim sSql As String = "SELECT * FROM ConfiguracionUsuarios WHERE numIdUsuario=" & objFunciones.UsuarioNum
        Dim dtTitulosHtml = objFunciones.LlenarDataTable(sSql, False, Nothing)

        ' The parameter is overwritten with the shared value, which the Load handler also passes
        ' in, so both hold the same flag.
        bAlquiler = objInformes.struDatosEnvioEmail.bAlquiler

        For Each rowTitulosHtml As DataRow In dtTitulosHtml.Rows

            ' Titles join a document word and a qualifier with one space. For example, strFactura
            ' 'Factura' and strDeVenta 'de venta' give 'Factura de venta'. Both empty give ' ',
            ' which selects the fallback; only one empty keeps a partial title such as 'Factura '.
            Select Case sTablaDoc
                Case "PreClientes"
                    If bAlquiler Then
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strPresupuesto")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeAlquiler"))
                        If sTitulo = " " Then sTitulo = "Presupuesto Alquiler"
                    Else
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strPresupuesto")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeVenta"))
                        If sTitulo = " " Then sTitulo = "Presupuesto Venta"
                    End If
                    sCliProve = objFunciones.Vinculo("PreClientes", "strNomCliente", "strNumPresupuesto", sNumDoc, NumTipoDato.Texto, NumTipoDato.Texto, "", False, Nothing)

                    '-----RECUPERACIÓN DE REFERENCIAS DE ARTICULOS/SERVICIOS PARA AÑADIR TEXTO A ASUNTO CORREO----
                    nIdEvento = objFunciones.Vinculo("PreClientes", "numIdEvento", "strNumPresupuesto", sNumDoc, NumTipoDato.Texto, NumTipoDato.Numerico, "", False, Nothing)
                    ' For client quotes the subject suffix is the client name on the linked CRM
                    ' event when an event exists, otherwise the quote's observations.
                    If nIdEvento > 0 Then
                        sReferencia = objFunciones.Vinculo("CRM_Eventos", "strNombreCliente", "numID", nIdEvento, NumTipoDato.Numerico, NumTipoDato.Texto, "", False, Nothing)
                    Else
                        sReferencia = objFunciones.Vinculo("PreClientes", "strObserva", "strNumPresupuesto", sNumDoc, NumTipoDato.Texto, NumTipoDato.Texto, "", False, Nothing)
                    End If
                Case "PreProveedores"
                    sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strPresupuesto")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeCompra"))
                    If sTitulo = " " Then sTitulo = "Presupuesto Compra"
                    sCliProve = objFunciones.Vinculo("PreProveedores", "strNomProve", "strNumPresupuesto", sNumDoc, NumTipoDato.Texto, NumTipoDato.Texto, "", False, Nothing)
                Case "PedClientes"
                    If bAlquiler Then
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strPedido")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeAlquiler"))
                        If sTitulo = " " Then sTitulo = "Pedido Alquiler"
                    Else
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strPedido")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeVenta"))
                        If sTitulo = " " Then sTitulo = "Pedido Venta"
                    End If
                    sCliProve = objFunciones.Vinculo("PedClientes", "strNomCliente", "strNumPedido", sNumDoc, NumTipoDato.Texto, NumTipoDato.Texto, "", False, Nothing)
                Case "PedProveedores"
                    If bAlquiler Then
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strPedido")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeAlquiler"))
                        If sTitulo = " " Then sTitulo = "Pedido Alquiler"
                    Else
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strPedido")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeCompra"))
                        If sTitulo = " " Then sTitulo = "Pedido Compra"
                    End If
                    sCliProve = objFunciones.Vinculo("PedProveedores", "strNomProve", "strNumPedido", sNumDoc, NumTipoDato.Texto, NumTipoDato.Texto, "", False, Nothing)
                Case "AlbClientes"
                    If bAlquiler Then
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strAlbaran")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeAlquiler"))
                        If sTitulo = " " Then sTitulo = "Albarán Alquiler"
                    Else
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strAlbaran")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeVenta"))
                        If sTitulo = " " Then sTitulo = "Albarán Venta"
                    End If
                    sCliProve = objFunciones.Vinculo("AlbClientes", "strNomCliente", "strNumAlbaran", sNumDoc, NumTipoDato.Texto, NumTipoDato.Texto, "", False, Nothing)
                Case "AlbProveedores"
                    ' This first value is replaced by one of the two branches below.
                    sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strAlbaran")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeCompra"))
                    If bAlquiler Then
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strAlbaran")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeAlquiler"))
                        If sTitulo = " " Then sTitulo = "Albarán Alquiler"
                    Else
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strAlbaran")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeCompra"))
                        If sTitulo = " " Then sTitulo = "Albarán Compra"
                    End If
                    sCliProve = objFunciones.Vinculo("AlbProveedores", "strNomProve", "strNumAlbaran", sNumDoc, NumTipoDato.Texto, NumTipoDato.Texto, "", False, Nothing)
                Case "FacClientes"
                    If bAlquiler Then
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strFactura")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeAlquiler"))
                        If sTitulo = " " Then sTitulo = "Factura Alquiler"
                    Else
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strFactura")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeVenta"))
                        If sTitulo = " " Then sTitulo = "Factura Venta"
                    End If
                    sCliProve = objFunciones.Vinculo("FacClientes", "strNomCliente", "strNumFactura", sNumDoc, NumTipoDato.Texto, NumTipoDato.Texto, "", False, Nothing)

                    '-----RECUPERACIÓN DE REFERENCIAS DE ARTICULOS/SERVICIOS PARA AÑADIR TEXTO A ASUNTO CORREO----
                    nIdEvento = objFunciones.Vinculo("FacClientes", "numIdEvento", "strNumFactura", sNumDoc, NumTipoDato.Texto, NumTipoDato.Numerico, "", False, Nothing)
                    If nIdEvento > 0 Then
                        sReferencia = objFunciones.Vinculo("CRM_Eventos", "strNombreCliente", "numID", nIdEvento, NumTipoDato.Numerico, NumTipoDato.Texto, "", False, Nothing)
                    Else
                        sReferencia = objFunciones.Vinculo("FacClientes", "strObserva", "strNumFactura", sNumDoc, NumTipoDato.Texto, NumTipoDato.Texto, "", False, Nothing)
                    End If
                Case "FacProveedores"
                    If bAlquiler Then
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strFactura")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeAlquiler"))
                        If sTitulo = " " Then sTitulo = "Factura Alquiler"
                    Else
                        sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strFactura")) & " " & objFunciones.QuitarNulo(rowTitulosHtml("strDeCompra"))
                        If sTitulo = " " Then sTitulo = "Factura Compra"
                    End If
                    sCliProve = objFunciones.Vinculo("FacProveedores", "strNomProve", "strNumFactura", sNumDoc, NumTipoDato.Texto, NumTipoDato.Texto, "", False, Nothing)
                ' Repair orders use a single configured word, so the fallback test compares
                ' against an empty string instead of a single space.
                Case "OrdenReparacion"
                    sTitulo = objFunciones.QuitarNulo(rowTitulosHtml("strOrdenRepa"))
                    If sTitulo = "" Then sTitulo = "Orden Reparacion"
                    sCliProve = objFunciones.Vinculo("OrdenReparacion", "strNomCliente", "strNumOrden", sNumDoc, NumTipoDato.Texto, NumTipoDato.Texto, "", False, Nothing)
            End Select

            ''Cabecera del CORREO
            txtAsunto.Text = sTitulo & " Nº " & sNumDoc & " - " & sReferencia
            ' sReferencia is assigned only for PreClientes and FacClientes, so other tables get a
            ' subject ending in ' - '. Clearing it keeps a later row from reusing it. Example
            ' subject: 'Factura de venta Nº F-0012 - Obra norte'.
            sReferencia = ""

            ''Generamos  BODY
            Dim sOtroParti As String = objFunciones.QuitarNulo(rowTitulosHtml("strSinOtroParti"))
            If sOtroParti = "" Then sOtroParti = "Sin Otro Particular"
            Dim sLeAdjuntamos As String = objFunciones.QuitarNulo(rowTitulosHtml("strLeAdjuntamos"))
            If sLeAdjuntamos = "" Then sLeAdjuntamos = "Le adjuntamos"
            Dim sAlaAtencion As String = objFunciones.QuitarNulo(rowTitulosHtml("strAlaAtencion"))
            If sAlaAtencion = "" Then sAlaAtencion = "A la atención de: "
            Dim sDepaComercial As String = objFunciones.QuitarNulo(rowTitulosHtml("strDepaComercial"))
            If sDepaComercial = "" Then sDepaComercial = "Departamento comercial."

            ' Company users get a blank line after the addressee name and their user name after
            ' the closing phrase. Otherwise the text is the same.
            If objConfiguracion.struConfiUsuarios.UsuarioEmpresa Then
                richEditMensaje.RichEditControl1.Text = sAlaAtencion & vbCrLf & sCliProve & vbCrLf & vbCrLf & sLeAdjuntamos & vbCrLf & sTitulo & " Nº: " & sNumDoc & vbCrLf & vbCrLf & sOtroParti & vbCrLf & objFunciones.Usuario & vbCrLf & sDepaComercial & vbCrLf & objConfiguracion.struConfiGeneral.NombreEmpresa
            Else
                richEditMensaje.RichEditControl1.Text = sAlaAtencion & vbCrLf & sCliProve & vbCrLf & sLeAdjuntamos & vbCrLf & sTitulo & " Nº: " & sNumDoc & vbCrLf & vbCrLf & sOtroParti & vbCrLf & sDepaComercial & vbCrLf & objConfiguracion.struConfiGeneral.NombreEmpresa
            End If

            ' The signature file is loaded as HTML into a separate editor that is never shown, so
            ' its content can be taken as RTF and inserted at the end of the message. Any load
            ' error is ignored, and the empty editor then adds nothing.
            Dim rte As New RichEditControl
            Try
                ' The signature file sits in the startup folder and is named from the user number
                ' and user name. For example, user 3 named admin gives \---FirmaEmail3-admin.fir.
                Dim sArchivoFirma As String = String.Format("\---FirmaEmail" & objFunciones.UsuarioNum & "-" & objFunciones.Usuario & ".fir")
                Dim sArchivoRutaFirma = Application.StartupPath & sArchivoFirma
                rte.LoadDocument(sArchivoRutaFirma, DocumentFormat.Html)
            Catch ex As Exception
            End Try

            Me.richEditMensaje.RichEditControl1.Document.InsertRtfText(Me.richEditMensaje.RichEditControl1.Document.Range.End, rte.RtfText)

            ' lstAdjuntos is emptied here, before the Load handler attaches any file.
            lstAdjuntos.Items.Clear()

        Next

    End Sub

    ''' <summary>
    ''' Sends with the current recipient, subject and message text, then closes the form whatever
    ''' the outcome. An exception is first written into the message editor and shown.
    ''' </summary>
    Private Sub nbEnviar_ElementClick(sender As Object, e As DevExpress.XtraBars.Navigation.NavElementEventArgs) Handles nbEnviar.ElementClick
        Try
            ' Line breaks in the subject are replaced with spaces, so a multi-line subject is sent
            ' as one line.
            Dim sAsuntoCorreoLimpio = objFunciones.EliminarSaltosLinea(txtAsunto.Text, " ")

            ' These two options are only switched on here, never off, on the shared mailer object.
            If chkPrioridad.Checked Then objEnviarEmails.Importance = System.Net.Mail.MailPriority.High
            If chkConfirmacion.Checked Then objEnviarEmails.bConfirmacionLectura = True


            ' Linked files are attached at send time, and only the ones checked in the list.
            For Each item In lstArchivosVinculados.CheckedItems
                objEnviarEmails.AdjuntarArchivo(item.ToString)
            Next

            objEnviarEmails.UtilizarClaseExport = True

            ' A False result shows an alert naming the To address; the form still closes
            ' afterwards.
            Dim bResul As Boolean = objEnviarEmails.EnvioEmails(txtTo.Text, sAsuntoCorreoLimpio, richEditMensaje.RichEditControl1.Text, lstEmailsContactos, richEditMensaje, False, True)
            If Not bResul Then
                objMsgBoxVoz.Alerta("Fallo en la Entrega de la cuenta de E-mail: " & txtTo.Text, Nothing)
            End If

        Catch ex As Exception
            richEditMensaje.Text = ex.Message
            MessageBox.Show(ex.Message)
        End Try
        Me.Close()
    End Sub

    Private Sub nbAdjuntar_ElementClick(sender As Object, e As DevExpress.XtraBars.Navigation.NavElementEventArgs) Handles nbAdjuntar.ElementClick
        ' Reset clears earlier dialog settings, so the options are set again each time. A
        ' cancelled dialog adds nothing, and each chosen file is attached directly.
        attachmentDlg.Reset()
        attachmentDlg.Multiselect = True
        attachmentDlg.CheckFileExists = True
        attachmentDlg.CheckPathExists = True
        If attachmentDlg.ShowDialog() <> DialogResult.OK Then Return

        Dim arFicheros() As String = attachmentDlg.FileNames
        Dim nFicheros As Integer = arFicheros.Length
        Dim nFichero As Integer = 0

        For nFichero = 0 To nFicheros - 1
            objEnviarEmails.AdjuntarArchivo(arFicheros(nFichero))
        Next

    End Sub

    ''' <summary>
    ''' Clears the shared client or supplier code so a later form does not pick it up, then disposes
    ''' the controls and the form.
    ''' </summary>
    Private Sub frmEnviarEmail_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        objInformes.struDatosEnvioEmail.nCodigoCliPro = Nothing
        objFunciones.DisposeAll(Me)
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Attaches the stored documents of articles flagged bAdjuntarDocsEmail that appear on the
    ''' ConPreClientes lines with number sNumDoc, whatever table the document comes from. Each
    ''' stored file is written to C:\Temp under the article reference and extension, then attached
    ''' from there.
    ''' </summary>
    Private Sub AdjuntarDocsDeArticulos()

        Dim byFichero() As Byte
        Dim sSqlDocParaAdjuntarDesdeArticulos As String
        ' The outer joins keep articles that have no Docu_Fotos row. Those rows come back with a
        ' null memFichero and are skipped below.
        sSqlDocParaAdjuntarDesdeArticulos =
            "SELECT DISTINCT Docu_Fotos.memFichero, Articulos.strReferencia, Docu_Fotos.strEXT " &
            "FROM Docu_Fotos RIGHT OUTER JOIN " &
            "Articulos ON Docu_Fotos.strNumDoc = Articulos.strReferencia RIGHT OUTER JOIN " &
            "ConPreClientes ON Articulos.strReferencia=ConPreClientes.strReferencia " &
            "WHERE Articulos.bAdjuntarDocsEmail=1 AND ConPreClientes.strNumPresupuesto='" & Replace(objInformes.struDatosEnvioEmail.sNumDoc, "'", "''") & "'"

        Dim dtDocuFotosFromArticulosParaAdjuntar As DataTable
        dtDocuFotosFromArticulosParaAdjuntar = objFunciones.LlenarDataTable(sSqlDocParaAdjuntarDesdeArticulos, False, Nothing)

        Dim rowDocParaAdjuntar As DataRow
        If dtDocuFotosFromArticulosParaAdjuntar.Rows.Count > 0 Then
            For Each rowDocParaAdjuntar In dtDocuFotosFromArticulosParaAdjuntar.Rows
                If Not (IsDBNull(rowDocParaAdjuntar.Item("memFichero"))) Then
                    byFichero = DirectCast(rowDocParaAdjuntar.Item("memFichero"), Byte())
                    ' Example: reference A100 with strEXT pdf is written to C:\Temp\A100.pdf. Two
                    ' documents of the same article with the same extension share that path.
                    objFunciones.BytesAArchivo(byFichero, "C:\Temp\" & rowDocParaAdjuntar.Item("strReferencia") & "." & rowDocParaAdjuntar.Item("strEXT"))
                    objEnviarEmails.AdjuntarArchivo("C:\Temp\" & rowDocParaAdjuntar.Item("strReferencia") & "." & rowDocParaAdjuntar.Item("strEXT"))
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Moves the exported PDF to C:\temp\DocumentoFinal.pdf, then rebuilds sPdfResultado as header
    ''' pages, document pages and footer pages, and deletes the temporary inputs. Rename raises an
    ''' error when the target already exists, so one left by an interrupted run is deleted first.
    ''' </summary>
    Private Sub ProcessPdf(ByVal sPdfResultado As String)
        Dim sRutaCabecera As String
        Dim sRutaPie As String

        ' The export is moved to the fixed work path so the merged result can be written under the
        ' original name. If the move fails, the error is shown and the export stays unmerged at
        ' sPdfResultado.
        Try
            If File.Exists("C:\temp\DocumentoFinal.pdf") Then File.Delete("C:\temp\DocumentoFinal.pdf")
            Rename(sPdfResultado, "C:\temp\DocumentoFinal.pdf")
        Catch ex As Exception
            objMsgBoxVoz.Show(ex.Message, False, False, False, "", "")
            Exit Sub
        End Try

        Dim byFichero() As Byte
        Dim sSql As String
        ' Header and footer come from the same InformesNew row that supplied the bUtilizaPdfs
        ' flag.
        sSql = "SELECT memCabeceraPdf, memPiePdf FROM InformesNew WHERE sNombreReport='" & Replace(sNombreInfo, "'", "''") & "'"
        Dim dt As DataTable
        dt = objFunciones.LlenarDataTable(sSql, False, Nothing)
        Dim row As DataRow
        If dt.Rows.Count > 0 Then
            row = dt.Rows(0)
            ' A null or non-binary column makes DirectCast throw. The error is swallowed and the
            ' path stays unset, so the merge step for that part later fails and is skipped without
            ' a message.
            Try
                byFichero = DirectCast(row.Item("memCabeceraPdf"), Byte())
                sRutaCabecera = "C:\temp\Cabecera.pdf"
                objFunciones.AbrirArchivo(sRutaCabecera, byFichero)
            Catch ex As Exception
            End Try

            Try
                byFichero = DirectCast(row.Item("memPiePdf"), Byte())
                sRutaPie = "C:\temp\Pie.pdf"
                objFunciones.AbrirArchivo(sRutaPie, byFichero)
            Catch ex As Exception
            End Try
        End If

        ' Crear un nuevo documento PDF para la fusión
        Dim destinationDocument As New iTextSharp.text.Document()

        ' The writer creates a new file at sPdfResultado, whose previous content was moved to the
        ' work path above.
        Dim writer As PdfWriter = PdfWriter.GetInstance(destinationDocument, New FileStream(sPdfResultado, FileMode.Create))

        ' Abrir el documento PDF para la fusión
        destinationDocument.Open()

        ' Fusionar los archivos PDF en orden
        Dim bFalloDocumento As Boolean
        ' i = 0, 1, 2 selects header, document and footer, so pages appear in that order in the
        ' result.
        For i As Integer = 0 To 2
            Dim sArchivoFusion = ""
            If i = 0 Then sArchivoFusion = sRutaCabecera
            If i = 1 Then sArchivoFusion = "C:\temp\DocumentoFinal.pdf"
            If i = 2 Then sArchivoFusion = sRutaPie
            Try
                AddPdf(sArchivoFusion, destinationDocument, writer)
            Catch ex As Exception
                ' A missing header or footer is skipped; a document that fails is shown and sent unmerged.
                If i = 1 Then
                    objMsgBoxVoz.Show(ex.Message, False, False, False, "", "")
                    bFalloDocumento = True
                End If
            End Try
        Next

        ' Cerrar el documento PDF para la fusión
        destinationDocument.Close()
        writer.Close()
        ' The unmerged copy is restored only after the document and writer are closed, because
        ' until then the writer's stream holds sPdfResultado open.
        If bFalloDocumento Then File.Copy("C:\temp\DocumentoFinal.pdf", sPdfResultado, True)

        ' File.Exists returns False for an unset path, so a missing header or footer skips its
        ' delete. Delete errors are ignored.
        If File.Exists(sRutaCabecera) Then
            Try
                File.Delete(sRutaCabecera)
            Catch ex As Exception
            End Try
        End If

        If File.Exists(sRutaPie) Then
            Try
                File.Delete(sRutaPie)
            Catch ex As Exception
            End Try
        End If

        ' The work copy is removed on every path that reaches here, including after a restore.
        If File.Exists("C:\temp\DocumentoFinal.pdf") Then
            Try
                File.Delete("C:\temp\DocumentoFinal.pdf")
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Opens the selected entry with its associated program, looking for it in C:\Temp under the
    ''' text shown in the list. An empty selection shows a message instead.
    ''' </summary>
    Private Sub lstAdjuntos_DoubleClick(sender As Object, e As EventArgs) Handles lstAdjuntos.DoubleClick
        ' Obtener el ítem seleccionado
        Dim itemSeleccionadoAbrir As String = If(lstAdjuntos.SelectedItem Is Nothing, "", lstAdjuntos.SelectedItem.ToString())

        ' Comprobar que haya un ítem seleccionado
        If Not String.IsNullOrEmpty(itemSeleccionadoAbrir) Then
            ' Simular la acción de abrir el enlace usando Process.Start
            Dim rutaCompleta As String = "C:\Temp\" & itemSeleccionadoAbrir

            ' Process.Start hands the path to the shell, so a missing file or an unknown file type
            ' raises an error, which is shown here.
            Try
                System.Diagnostics.Process.Start(rutaCompleta)
            Catch ex As Exception
                MessageBox.Show("No se pudo abrir el archivo: " & ex.Message)
            End Try
        Else
            MessageBox.Show("No hay un ítem seleccionado.")
        End If
    End Sub

End Class
