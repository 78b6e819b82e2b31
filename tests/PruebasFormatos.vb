''' <summary>
''' Formatos de documento (frmVisorInfoNew.MuestraFormato), comportamiento de rptBaseReport e
''' informes pedidos desde código (clsInformes.DameRpt), con los datos de tests/datos.sql.
''' </summary>
Public Class PruebasFormatos
    Inherits Prueba

    ''' <summary>
    ''' Group of the sales-invoice formats, passed both as the viewer's sGrupo and as the third
    ''' argument of MuestraFormato.
    ''' </summary>
    Private Const FACTURAS As String = "Factura de Ventas"

    ''' <summary>Imprime directamente el formato y devuelve el texto del trabajo impreso.</summary>
    Private Shared Function ImprimirDirecto(ByVal sFormato As String, ByVal sWhere As String) As String
        ' Counts printer jobs first so the assertion below proves the direct print made exactly
        ' one; the newest is taken as Last, which relies on job names sorting in print order.
        Dim nTrabajos As Integer = Trabajos().Count
        Visor(FACTURAS, sWhere).MuestraFormato(sFormato, True, FACTURAS)
        Assert.Equal(nTrabajos + 1, Trabajos().Count)
        Return String.Join(vbLf, PaginasPdf(Trabajos().Last()))
    End Function

    ''' <summary>
    ''' Sums the rows with the flag set over all eight document tables, so a mark written to any
    ''' wrong table still shows as a change in the total.
    ''' </summary>
    Private Shared Function Marcas(ByVal sCampo As String) As Integer
        Dim nTotal As Integer = 0
        For Each sTabla In {"PreClientes", "PedClientes", "AlbClientes", "FacClientes", "PreProveedores", "PedProveedores", "AlbProveedores", "FacProveedores"}
            nTotal += CInt(Valor("SELECT COUNT(*) FROM " & sTabla & " WHERE " & sCampo & "=1"))
        Next
        Return nTotal
    End Function

    <Fact>
    Public Sub VistaPreviaCambiaDeFormatoEImprime()
        ' Precondition: F-0002 starts unprinted, so the final assertion proves the preview print
        ' marked it.
        Assert.False(CBool(Valor("SELECT bolImpresa FROM FacClientes WHERE strNumFactura='F-0002'")))
        Dim nTrabajos As Integer = Trabajos().Count
        Dim sPrimero As String = Nothing, sCambiado As String = Nothing
        Dim lstFormatos As List(Of String) = Nothing
        ' Runs inside the modal preview: reads the first format's text, switches format through
        ' beiFormatos, reads again and prints; the viewer must be closed or hidden afterwards.
        AlAbrir(Of frmVisorInfoNew)(Sub(v)
                                        sPrimero = v.DocumentViewer1.Text
                                        lstFormatos = Formatos(v)
                                        v.beiFormatos.EditValue = "Factura B"
                                        sCambiado = v.DocumentViewer1.Text
                                        v.PrintPreviewBarItem7.PerformClick()
                                        Assert.True(v.IsDisposed OrElse Not v.Visible)
                                    End Sub)
        ' sNumDoc is given here, which lets the print mark the invoice; sWhere restricts the
        ' report to F-0002.
        Visor(FACTURAS, "WHERE FacClientes.strNumFactura='F-0002'", "F-0002").MuestraFormato("Factura A", False, FACTURAS)

        Assert.Contains("FACTURA A", sPrimero)
        Assert.Contains("F-0002", sPrimero)
        Assert.DoesNotContain("F-0001", sPrimero)
        Assert.Equal({"Factura A", "Factura B", "Factura Precios"}, lstFormatos)
        Assert.Contains("FACTURA B", sCambiado)
        Assert.Equal(nTrabajos + 1, Trabajos().Count)
        Assert.Contains("FACTURA B", PaginasPdf(Trabajos().Last())(0))
        ' Factura B no es cebra: no hereda el color que Factura A dejó en la banda de detalle.
        Assert.Equal({"0 0 0 rg"}, Text.RegularExpressions.Regex.Matches(ContenidoPdf(Trabajos().Last())(0), "[\d.]+ [\d.]+ [\d.]+ rg").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Value).Distinct())
        Assert.True(CBool(Valor("SELECT bolImpresa FROM FacClientes WHERE strNumFactura='F-0002'")))
    End Sub

    <Fact>
    Public Sub ImpresionDirectaSinMarcaYDosCopiasMarcada()
        ' Visor without sNumDoc: the invoice is printed but stays unmarked, as the next assertion
        ' checks.
        Dim sImpreso As String = ImprimirDirecto("Factura B", "WHERE FacClientes.strNumFactura='F-0001'")
        Assert.Contains("FACTURA B", sImpreso)
        Assert.Contains("F-0001", sImpreso)
        Assert.False(CBool(Valor("SELECT bolImpresa FROM FacClientes WHERE strNumFactura='F-0001'")))

        Dim nTrabajos As Integer = Trabajos().Count
        ' Two copies make two printer jobs, and with sNumDoc given the invoice is marked.
        AlAbrir(Of frmVisorInfoNew)(Sub(v) v.btnImprimir2copias.PerformClick())
        Visor(FACTURAS, "WHERE FacClientes.strNumFactura='F-0001'", "F-0001").MuestraFormato("Factura B", False, FACTURAS)
        Assert.Equal(nTrabajos + 2, Trabajos().Count)
        Assert.True(CBool(Valor("SELECT bolImpresa FROM FacClientes WHERE strNumFactura='F-0001'")))

        ' Si el diseño no se puede escribir en c:\Temp, se avisa y no se imprime.
        Directory.CreateDirectory("c:\Temp\tmpReport.repx")
        Try
            ' A directory with the design file's name makes writing the design fail; the single
            ' message must name the format after a space and no job may be added.
            Visor(FACTURAS, "WHERE FacClientes.strNumFactura='F-0001'", "F-0001").MuestraFormato("Factura B", True, FACTURAS)
        Finally
            ' Removed in Finally so later tests can write the design file again.
            Directory.Delete("c:\Temp\tmpReport.repx")
        End Try
        ' Single holds because objMensajes is new for each test and nothing else warned here.
        Assert.Contains(" Factura B", objMensajes.lstMensajes.Single())
        Assert.Equal(nTrabajos + 2, Trabajos().Count)
    End Sub

    <Fact>
    Public Sub Formato_SinNombreSeUsaElPrimeroDelGrupo()
        ' An unknown format name falls back to the group's first format, Factura A.
        Dim sImpreso As String = ImprimirDirecto("Factura que no existe", "WHERE FacClientes.strNumFactura='F-0003'")
        Assert.Contains("FACTURA A", sImpreso)
        Assert.Contains("F-0003", sImpreso)
    End Sub

    <Fact>
    Public Sub Formato_UsuarioSinPreciosNoVeElFormatoConPrecios()
        Assert.Contains("FACTURA CON PRECIOS", ImprimirDirecto("Factura Precios", "WHERE FacClientes.strNumFactura='F-0002'"))

        ' With bNoVerPrecios, asking for Factura Precios prints the first format instead, and the
        ' viewer's combo leaves it out.
        objConfiguracion.struConfiUsuarios.bNoVerPrecios = True
        Assert.Contains("FACTURA A", ImprimirDirecto("Factura Precios", "WHERE FacClientes.strNumFactura='F-0002'"))
        Dim lstFormatos As List(Of String) = Nothing
        AlAbrir(Of frmVisorInfoNew)(Sub(v) lstFormatos = Formatos(v))
        Visor(FACTURAS, "WHERE FacClientes.strNumFactura='F-0002'").MuestraFormato("Factura B", False, FACTURAS)
        Assert.Equal({"Factura A", "Factura B"}, lstFormatos)
    End Sub

    <Fact>
    Public Sub Formato_FilasEnCebraEmpezandoPorElColor2()
        ' Empty sWhere prints every invoice, giving several detail rows to colour.
        ImprimirDirecto("Factura A", "")
        ' rg components run 0 to 1 and are parsed invariantly, since es-ES would read the dot as a
        ' thousands separator; 0.8667*255 rounds to 221; black text fills are dropped.
        Dim lstColores As List(Of String) = Text.RegularExpressions.Regex.Matches(ContenidoPdf(Trabajos().Last())(0), "([\d.]+) ([\d.]+) ([\d.]+) rg").Cast(Of Text.RegularExpressions.Match).
            Select(Function(m) String.Join(",", Enumerable.Range(1, 3).Select(Function(i) CInt(Double.Parse(m.Groups(i).Value, Globalization.CultureInfo.InvariantCulture) * 255)))).
            Where(Function(s) s <> "0,0,0").ToList()
        Assert.Equal({"221,235,247", "255,255,255", "221,235,247"}, lstColores)
    End Sub

    <Fact>
    Public Sub Formato_MarcaImpresoYEnviadoEnLaTablaDelGrupo()
        ' Totals before marking, so each mark must raise its flag's total by exactly one.
        Dim nImpresos As Integer = Marcas("bolImpresa"), nEnviados As Integer = Marcas("bolEnviado")
        Llamar(Visor(FACTURAS, "", "F-0003"), "MarcarImpreso")
        Llamar(Visor("Pedido de Compras", "", "C-0001"), "MarcarEnviado")
        Assert.True(CBool(Valor("SELECT bolImpresa FROM FacClientes WHERE strNumFactura='F-0003'")))
        Assert.True(CBool(Valor("SELECT bolEnviado FROM PedProveedores WHERE strNumPedido='C-0001'")))
        Assert.Equal(nImpresos + 1, Marcas("bolImpresa"))
        Assert.Equal(nEnviados + 1, Marcas("bolEnviado"))

        ' Clientes is not a document group, so neither call may change any table, as the totals
        ' below check.
        Llamar(Visor("Clientes", "", "F-0001"), "MarcarImpreso")
        Llamar(Visor("Clientes", "", "F-0001"), "MarcarEnviado")
        Assert.Equal(nImpresos + 1, Marcas("bolImpresa"))
        Assert.Equal(nEnviados + 1, Marcas("bolEnviado"))
    End Sub

    ''' <summary>Vista previa de un listado, como la pide frmInformesList: el texto del visor (luego, accion en él).</summary>
    Private Function Listado(ByVal sInforme As String, ByVal sWhere As String, Optional ByVal sFiltro As String = "", Optional ByVal accion As Action(Of frmVisorInfoNew) = Nothing) As String
        ' The viewer action is queued before MuestraInformes shows the viewer modally, so
        ' sDocumento is set by the time this returns.
        Dim sDocumento As String = Nothing
        AlAbrir(Of frmVisorInfoNew)(Sub(v)
                                        sDocumento = v.DocumentViewer1.Text
                                        If accion IsNot Nothing Then accion(v)
                                    End Sub)
        Dim frm As frmVisorInfoNew = Visor("Rutas", sWhere)
        frm.sFiltro = sFiltro
        frm.MuestraInformes(sInforme)
        Return sDocumento
    End Function

    ''' <summary>Un clic del ratón en el visor sobre sTexto de la primera página (a 96 ppp).</summary>
    Private Shared Sub ClicEnTexto(ByVal visor As DevExpress.XtraPrinting.Preview.DocumentViewer, ByVal sTexto As String)
        ' Finds the line holding sTexto on page 1 (pages split by form feed); FindIndex gives -1
        ' when the text is absent, and indexing then throws.
        Dim lstLineas As List(Of String) = visor.Text.Split(vbFormFeed)(0).Split(CChar(vbLf)).ToList()
        Dim nLinea As Integer = lstLineas.FindIndex(Function(s) s.Contains(sTexto))
        Dim objMargenes = CType(visor.DocumentSource, DevExpress.XtraReports.UI.XtraReport).Margins
        ' 20 px offset plus margin in hundredths of an inch times 0.96, plus the column centre at
        ' 5.4 pt per char scaled 96/72; margin 100, column 10: 20+96+75.6 = 191.6, so x 192.
        Dim nX As Double = 20 + objMargenes.Left * 0.96 + (lstLineas(nLinea).IndexOf(sTexto) + 0.5) * 5.4 * 96 / 72
        Dim nY As Double = 20 + objMargenes.Top * 0.96 + (nLinea + 0.5) * 12 * 96 / 72
        ' Calls the viewer's protected OnMouseClick by reflection, as a left click at that point.
        Llamar(visor, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, CInt(nX), CInt(nY), 0))
    End Sub

    <Fact>
    Public Sub SubinformeFiltroFirmaYCeros()
        Dim sFirmado As String = Nothing
        Dim nTrabajos As Integer = Trabajos().Count
        Dim sDocumento As String = Listado("Hojas de ruta", "WHERE HojasRuta.strNumHojaRuta='HR-1'", "Hoja igual a HR-1",
                                           Sub(v)
                                               ClicEnTexto(v.DocumentViewer1, "Firma")
                                               ' The click shows a list of the editor's signatures;
                                               ' choosing one rewrites lblFirma in the preview
                                               ' before printing.
                                               v.DocumentViewer1.Controls.OfType(Of ListBox).Single().SelectedItem = "Firma 2"
                                               sFirmado = v.DocumentViewer1.Text
                                               v.PrintPreviewBarItem7.PerformClick()
                                           End Sub)

        Assert.Contains("Hoja igual a HR-1", sDocumento)
        Assert.Contains("Parada Norte", sDocumento)
        Assert.Contains("Parada Sur", sDocumento)
        Assert.DoesNotContain("Parada Este", sDocumento)
        ' es-ES culture writes the decimal comma; the row must end right after the amount.
        Assert.Matches("HR-1 +12,50\n", sDocumento)

        ' lblFirma se elige en la vista previa entre las firmas del editor, y se imprime así.
        Assert.Matches("(?m)^Firma 2$", sFirmado)
        Assert.Equal(nTrabajos + 1, Trabajos().Count)
        Assert.Contains("Firma 2", PaginasPdf(Trabajos().Last())(0))
    End Sub

    <Fact>
    Public Sub Subinforme_WhereDeLasPartesDelNombreYOcultoSiVacio()
        Dim sDocumento As String = Listado("Rutas operarios", "WHERE HojasRuta.strNumHojaRuta='HR-1'")

        Assert.Contains("Parada Norte", sDocumento)
        Assert.Contains("Parada Sur", sDocumento)
        Assert.DoesNotContain("Parada Este", sDocumento)
        Assert.Contains("Operario Siete", sDocumento)
        Assert.DoesNotContain("Operario Ocho", sDocumento)
        Assert.DoesNotContain("Operario Otro", sDocumento)
        Assert.DoesNotContain("INCIDENCIAS", sDocumento)
        ' The empty subreport is hidden without any warning being shown.
        Assert.Empty(objMensajes.lstMensajes)
    End Sub

    <Fact>
    Public Sub Noceros_FormatosSoloConNoImprimirCerosDetail()
        Dim sDocumento As String = Listado("Ceros", "")
        ' With NoImprimirCerosDetail (on in the base) zero cells stay blank and amounts keep two
        ' decimals.
        Assert.Matches("HR-1 +12,50 +03/04/2024\n", sDocumento)
        Assert.Matches("HR-2 +1.234,50 +3,000 +04/04/2024\n", sDocumento)

        objConfiguracion.struConfiGeneral.NoImprimirCerosDetail = False
        sDocumento = Listado("Ceros", "")
        ' With the flag off the same row shows the zero and 12,5, so the formats apply only with
        ' the flag.
        Assert.Matches("HR-1 +12,5 +0,000 +03/04/2024\n", sDocumento)
    End Sub

    <Fact>
    Public Sub InformeParaCodigoCompartidoOAparteParaPdf()
        ' Without the fourth argument DameRpt returns the shared modInformes.report; with True it
        ' returns a separate instance.
        Dim rptCompartido = objInformes.DameRpt("Factura B", FACTURAS, "WHERE FacClientes.strNumFactura='F-0003'")
        Assert.Same(modInformes.report, rptCompartido)
        Dim rptPdf = objInformes.DameRpt("Factura A", FACTURAS, "WHERE FacClientes.strNumFactura='F-0002'", True)
        Assert.NotSame(modInformes.report, rptPdf)

        For Each objCaso In {Tuple.Create(rptCompartido, "FACTURA B", "F-0003"), Tuple.Create(rptPdf, "FACTURA A", "F-0002")}
            Dim sRuta As String = Path.Combine(Entorno.sTrabajo, "codigo.pdf")
            ' Using closes the stream before PdfReader reads the file.
            Using fs As New FileStream(sRuta, FileMode.Create)
                objCaso.Item1.ExportToPdf(fs)
            End Using
            Dim sTexto As String = String.Join(vbLf, PaginasPdf(sRuta))
            Assert.Contains(objCaso.Item2, sTexto)
            Assert.Contains(objCaso.Item3, sTexto)
            ' One F-000 per export shows each holds only its own invoice, and the shared report
            ' still holds F-0003 after the separate one was made.
            Assert.Equal(1, Text.RegularExpressions.Regex.Matches(sTexto, "F-000").Count)
        Next
    End Sub
End Class
