''' <summary>
''' Informes y Listados (frmInformesList): condiciones por tipo de campo, orden, vista previa y
''' filtros guardados, sobre el informe "Listado clientes" de tests/datos.sql.
''' </summary>
Public Class PruebasListados
    Inherits Prueba

    ''' <summary>Abre el grupo Clientes y elige "Listado clientes" en el desplegable, que se abre solo.</summary>
    Private Function AbrirListado() As frmInformesList
        Dim frm As New frmInformesList("Clientes")
        Vigilar()
        frm.Show()
        Application.DoEvents()
        If Not frm.slueInformes.IsPopupOpen Then frm.slueInformes.ShowPopup()
        Dim nFila As Integer = Enumerable.Range(0, frm.slueInformesView.RowCount).First(Function(h) frm.slueInformesView.GetRowCellValue(h, "sNombreReport") = "Listado clientes")
        Llamar(frm.slueInformes, "Elegir", nFila)
        frm.WizardControl1.Controls.OfType(Of FlowLayoutPanel).Single().Controls.OfType(Of Button).Single(Function(b) b.Text = "Siguiente >").PerformClick()
        Return frm
    End Function

    ''' <summary>Una condición como la escribe la persona: criterio, campo, operador, valores y "Agregar".</summary>
    Private Sub Condicion(ByVal frm As frmInformesList, ByVal sCampo As String, ByVal sOperador As String, ByVal oValor1 As Object,
                          Optional ByVal oValor2 As Object = Nothing, Optional ByVal nCriterio As Integer = 0)
        ' nCriterio picks how this condition joins the previous one. 0 gives " AND" in lstSql and
        ' "además" in lstFrase, and 1 gives " OR" and "o_bién", as the expected lines in the
        ' filter tests show.
        frm.cboCondi.SelectedIndex = nCriterio
        ' Field and operator are chosen by their displayed text. An unknown text makes IndexOf
        ' return -1, which clears the selection instead of failing at this point.
        frm.cboCampos.SelectedIndex = frm.cboCampos.Properties.Items.IndexOf(sCampo)
        frm.cboOperadores.SelectedIndex = frm.cboOperadores.Properties.Items.IndexOf(sOperador)
        ' The runtime type of oValor1 decides which editor gets the value: a Date goes to the two
        ' date editors, a Boolean to the yes/no check box, and anything else to the two text
        ' boxes.
        If TypeOf oValor1 Is Date Then
            frm.Fecha1.EditValue = oValor1
            frm.Fecha2.EditValue = oValor2
        ElseIf TypeOf oValor1 Is Boolean Then
            ' The click handler runs only when the box really changes, so the form sees one click
            ' per actual toggle.
            If frm.chkSiNo.Checked <> oValor1 Then
                frm.chkSiNo.Checked = oValor1
                Pulsar(frm, "chkSiNo_Click")
            End If
        Else
            frm.txtCriterio1.Text = oValor1
            ' A missing second value becomes an empty string, so a value left from an earlier
            ' "entre" does not stay in the second box.
            frm.txtCriterio2.Text = If(oValor2, "")
        End If
        ' The form's own add handler checks the value and appends one line to lstSql and one to
        ' lstFrase. A rejected value adds nothing, as the numeric test shows.
        Pulsar(frm, "cmdAgregarAFiltro_Click")
    End Sub

    ''' <summary>Elige dt en el calendario desplegable del editor de fecha, como un clic en su día.</summary>
    Private Shared Sub ElegirEnCalendario(ByVal fecha As DevExpress.XtraEditors.DateEdit, ByVal dt As Date)
        ' The editor must contain exactly one DateTimePicker child, and Single throws otherwise.
        Dim dtp As DateTimePicker = fecha.Controls.OfType(Of DateTimePicker).Single()
        ' The picker keeps its drop-down calendar in a non-public field. Reflection reads every
        ' non-public instance field and keeps the single MonthCalendar among them.
        Dim mc As MonthCalendar = GetType(DateTimePicker).GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Select(Function(f) f.GetValue(dtp)).OfType(Of MonthCalendar).Single()
        ' A one-day DateRangeEventArgs sent to OnDateSelected acts like a click on that day, even
        ' when the day equals the value the editor already has.
        Llamar(mc, "OnDateSelected", New DateRangeEventArgs(dt, dt))
    End Sub

    Private Shared Function Lineas(ByVal lst As ListBox) As List(Of String)
        ' Each item's ToString text, in list order, so the asserts compare exactly what the list
        ' box shows.
        Return lst.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToList()
    End Function

    ''' <summary>Las líneas sin espacios de sobra (al recargar un filtro guardado cambian los blancos).</summary>
    Private Shared Function Normales(ByVal lst As ListBox) As List(Of String)
        ' Runs of whitespace collapse to one space and the ends are trimmed. For example, "
        ' además  Nombre contiene ma " becomes "además Nombre contiene ma".
        Return Lineas(lst).Select(Function(s) Text.RegularExpressions.Regex.Replace(s, "\s+", " ").Trim()).ToList()
    End Function

    ''' <summary>Vista previa: el documento del visor y el visor (su WHERE y ORDER BY).</summary>
    Private Function VistaPrevia(ByVal frm As frmInformesList, Optional ByRef frmVisor As frmVisorInfoNew = Nothing) As String
        ' Both locals are filled only by the callback registered through AlAbrir for
        ' frmVisorInfoNew. If no viewer is opened, they stay Nothing.
        Dim sDocumento As String = Nothing
        Dim frmAbierto As frmVisorInfoNew = Nothing
        AlAbrir(Of frmVisorInfoNew)(Sub(v)
                                        sDocumento = v.DocumentViewer1.Text
                                        frmAbierto = v
                                    End Sub)
        ' The callback is registered before this click so that it is already in place when the
        ' handler opens the viewer.
        Pulsar(frm, "nbVistaPrevia_ElementClick")
        ' Passing the viewer back by reference lets callers read its sWhere and sOrden after the
        ' preview.
        frmVisor = frmAbierto
        Return sDocumento
    End Function

    <Fact>
    Public Sub FiltraOrdenaYMuestraElInforme()
        Dim frm As frmInformesList = AbrirListado()
        Pulsar(frm, "btnNuevoFiltro_ElementClick")
        Condicion(frm, "Población", " igual a ", "Valencia")
        Condicion(frm, "Riesgo", " mayor que ", "100")
        frm.cboCampoOrdena.SelectedIndex = frm.cboCampoOrdena.Properties.Items.IndexOf("Riesgo")
        ' Index 1 of cboAscDesc gives DESC, as the ordering test's asserted ORDER BY shows.
        frm.cboAscDesc.SelectedIndex = 1

        Dim sDocumento As String = VistaPrevia(frm)

        ' En la página 1 la cabecera del informe (título y filtro) va antes que la de página.
        Assert.Equal({"LISTADO DE CLIENTES", "Población igual a Valencia   además  Riesgo mayor que 100", "NOMBRE"}, sDocumento.Split(CChar(vbLf)).Take(3))
        ' Descending risk puts the first expected row before the second. "1.000,50" shows that
        ' numbers print with a dot for thousands and a comma for decimals.
        Assert.True(sDocumento.IndexOf("Alfa Eléctrica") < sDocumento.IndexOf("Gamma Reformas"))
        Assert.Contains("1.000,50", sDocumento)
        ' Rows that fail either condition must not appear in the document.
        Assert.DoesNotContain("Beta Obras", sDocumento)
        Assert.DoesNotContain("Brien", sDocumento)

        ' Si el diseño no se puede escribir en c:\Temp, se avisa y el listado sigue abierto.
        Directory.CreateDirectory("c:\Temp\tmpReport.repx")
        ' A directory with the layout file's name stops the preview from writing that file.
        ' Finally removes it even if the preview throws, so later previews can write it again.
        Try
            VistaPrevia(frm)
        Finally
            Directory.Delete("c:\Temp\tmpReport.repx")
        End Try
        ' Only the blocked write produced a message in this test, and that message ends with the
        ' report name.
        Assert.EndsWith(" Listado clientes", objMensajes.lstMensajes.Single())
    End Sub

    <Fact>
    Public Sub Filtro_TextoConIgualLikeYEntre()
        Dim frm As frmInformesList = AbrirListado()
        Pulsar(frm, "btnNuevoFiltro_ElementClick")
        ' The apostrophe must come out doubled in lstSql, while lstFrase keeps the value as typed.
        Condicion(frm, "Nombre", " igual a ", "O'Brien Hostal")
        ' Only this condition joins with OR. The ones added after it use the default criterion and
        ' go back to AND.
        Condicion(frm, "Nombre", " empieza por ", "Al", nCriterio:=1)
        Condicion(frm, "Nombre", " no empieza por ", "Be")
        Condicion(frm, "Nombre", " contiene ", "ma")
        Condicion(frm, "Nombre", " no contiene ", "x")
        Condicion(frm, "Población", " entre ", "A", "N")

        ' Text values are quoted. "empieza por" becomes LIKE 'x%', "contiene" becomes LIKE '%x%',
        ' the "no" forms become NOT LIKE, and "entre" becomes BETWEEN 'A' AND 'N'. Only the first
        ' line has no joiner.
        Assert.Equal({"Clientes.strNombre ='O''Brien Hostal'",
                      " OR Clientes.strNombre LIKE 'Al%'",
                      " AND Clientes.strNombre NOT LIKE 'Be%'",
                      " AND Clientes.strNombre LIKE '%ma%'",
                      " AND Clientes.strNombre NOT LIKE '%x%'",
                      " AND Clientes.strPoblacion BETWEEN 'A' AND 'N'"}, Lineas(frm.lstSql))
        ' Each phrase ends with a space, and each joined phrase starts with its joiner padded by
        ' two spaces on each side.
        Assert.Equal({"Nombre igual a O'Brien Hostal ",
                      "  o_bién  Nombre empieza por Al ",
                      "  además  Nombre no empieza por Be ",
                      "  además  Nombre contiene ma ",
                      "  además  Nombre no contiene x ",
                      "  además  Población entre A y N "}, Lineas(frm.lstFrase))
    End Sub

    <Fact>
    Public Sub Filtro_TextoSinDistinguirMayusculasComoSqlServer()
        Dim frm As frmInformesList = AbrirListado()
        Pulsar(frm, "btnNuevoFiltro_ElementClick")
        ' A lowercase town still matches, and "entre a y c" is ORed in, so names starting with
        ' upper- or lowercase letters in that range qualify.
        Condicion(frm, "Población", " igual a ", "valencia")
        Condicion(frm, "Nombre", " entre ", "a", "c", nCriterio:=1)
        frm.cboCampoOrdena.SelectedIndex = frm.cboCampoOrdena.Properties.Items.IndexOf("Nombre")

        Dim sDocumento As String = VistaPrevia(frm)
        ' Sorting by Nombre must mix cases the way a case-insensitive collation does: the
        ' lowercase "b" name falls between the "A" name and the "Be" name.
        Dim nPosiciones = {"Alfa Eléctrica", "bar Centro", "Beta Obras", "Gamma Reformas"}.Select(Function(s) sDocumento.IndexOf(s)).ToList()
        ' A -1 would mean a row is missing, which would also make the order check below
        ' meaningless.
        Assert.DoesNotContain(-1, nPosiciones)
        Assert.Equal(nPosiciones.OrderBy(Function(n) n), nPosiciones)
        Assert.DoesNotContain("Brien", sDocumento)
    End Sub

    <Fact>
    Public Sub Filtro_NumerosRechazaLoQueNoEsNumero()
        Dim frm As frmInformesList = AbrirListado()
        Pulsar(frm, "btnNuevoFiltro_ElementClick")
        ' A non-numeric value for a numeric field is rejected, and nothing is added to lstSql.
        Condicion(frm, "Riesgo", " igual a ", "mil")
        Assert.Equal(0, frm.lstSql.ItemCount)

        ' A dot decimal is accepted. "dos mil" in the second box makes the whole "entre" be
        ' rejected, so only three lines are left.
        Condicion(frm, "Riesgo", " igual a ", "1000.5")
        Condicion(frm, "Riesgo", " entre ", "100", "dos mil")
        Condicion(frm, "Riesgo", " entre ", "100", "2000", 1)
        ' Surrounding spaces are trimmed, so " 75 " becomes <=75. Numbers are written without
        ' quotes.
        Condicion(frm, "Riesgo", " menor o igual que ", " 75 ")

        Assert.Equal({"Clientes.numRiesgo =1000.5",
                      " OR Clientes.numRiesgo BETWEEN 100 AND 2000",
                      " AND Clientes.numRiesgo <=75"}, Lineas(frm.lstSql))
        ' Rejected conditions leave no phrase either, so the OR "entre" is the second line. Unlike
        ' text conditions, this numeric phrase has no trailing space.
        Assert.Equal("  o_bién  Riesgo entre 100 y 2000", Lineas(frm.lstFrase)(1))
    End Sub

    <Fact>
    Public Sub Filtro_FechasYSiNoFiltranLasFilas()
        Dim frm As frmInformesList = AbrirListado()
        Pulsar(frm, "btnNuevoFiltro_ElementClick")
        ' Hoy en el calendario es la fecha que el editor ya tenía detrás: también cuenta como elegida.
        frm.cboCampos.SelectedIndex = frm.cboCampos.Properties.Items.IndexOf("Alta")
        frm.cboOperadores.SelectedIndex = frm.cboOperadores.Properties.Items.IndexOf(" menor o igual que ")
        ' Today is the value the editor already holds, so this selection does not change the value
        ' yet must still be taken as chosen.
        ElegirEnCalendario(frm.Fecha1, Today)
        Pulsar(frm, "cmdAgregarAFiltro_Click")
        Condicion(frm, "Alta", " mayor que ", #1/1/2021#)
        Condicion(frm, "Alta", " entre ", #1/1/2021#, #12/31/2022#)
        Condicion(frm, "Baja", " igual a ", True)

        ' Dates are quoted as dd/MM/yyyy, so #12/31/2022# becomes '31/12/2022'. The yes/no field
        ' becomes =1 with no space before the equals sign.
        Assert.Equal({"Clientes.dtmFechaAlta <='" & Today.ToString("dd/MM/yyyy") & "'",
                      " AND Clientes.dtmFechaAlta >'01/01/2021'",
                      " AND Clientes.dtmFechaAlta BETWEEN '01/01/2021' AND '31/12/2022'",
                      " AND Clientes.bolBaja=1"}, Lineas(frm.lstSql))
        ' True is phrased as "Si".
        Assert.Equal("  además  Baja igual a Si", Lineas(frm.lstFrase)(3))

        Dim sDocumento As String = VistaPrevia(frm)
        ' With all four conditions joined by AND, one expected row survives and the other is
        ' excluded by at least one of them.
        Assert.Contains("Beta Obras", sDocumento)
        Assert.DoesNotContain("Alfa Eléctrica", sDocumento)

        ' Un campo de fecha con el código 7 también se pide en el calendario.
        objFunciones.ExecuteSql("UPDATE InformesClasi SET TipoCampo='7' WHERE IdInforme='Listado clientesdtmFechaAlta'", False, Nothing)
        Try
            frm = AbrirListado()
        Finally
            objFunciones.ExecuteSql("UPDATE InformesClasi SET TipoCampo='135' WHERE IdInforme='Listado clientesdtmFechaAlta'", False, Nothing)
        End Try
        Pulsar(frm, "btnNuevoFiltro_ElementClick")
        frm.cboCampos.SelectedIndex = frm.cboCampos.Properties.Items.IndexOf("Alta")
        frm.cboOperadores.SelectedIndex = frm.cboOperadores.Properties.Items.IndexOf(" mayor que ")
        ' With the code '7' field and an operator chosen, the date editor shows and the text box
        ' is hidden.
        Assert.True(frm.Fecha1.Visible AndAlso Not frm.txtCriterio1.Visible)
        Condicion(frm, "Alta", " mayor que ", #1/1/2021#)
        ' A new filter was started on the reopened form, so this is the only line.
        Assert.Equal({"Clientes.dtmFechaAlta >'01/01/2021'"}, Lineas(frm.lstSql))
    End Sub

    <Fact>
    Public Sub Orden_TresCamposCadaUnoEnElSentidoElegido()
        Dim frm As frmInformesList = AbrirListado()
        Pulsar(frm, "btnNuevoFiltro_ElementClick")
        Condicion(frm, "Población", " igual a ", "Valencia")
        Condicion(frm, "Población", " igual a ", "Sevilla", nCriterio:=1)
        ' The order combos are set by index. 1, 2 and 0 give Población, Riesgo and Nombre in the
        ' asserted ORDER BY, and cboAscDesc index 1 applies DESC to all three.
        frm.cboCampoOrdena.SelectedIndex = 1
        frm.cboCampoOrdena2.SelectedIndex = 2
        frm.cboCampoOrdena3.SelectedIndex = 0
        frm.cboAscDesc.SelectedIndex = 1

        Dim frmVisor As frmVisorInfoNew = Nothing
        Dim sDocumento As String = VistaPrevia(frm, frmVisor)

        ' sWhere starts with a space before WHERE, and the second town is joined with OR because
        ' nCriterio is 1.
        Assert.Equal(" WHERE Clientes.strPoblacion ='Valencia' OR Clientes.strPoblacion ='Sevilla'", frmVisor.sWhere)
        Assert.Equal(" ORDER BY Clientes.strPoblacion DESC, Clientes.numRiesgo DESC, Clientes.strNombre DESC", frmVisor.sOrden)
        Dim nAlfa As Integer = sDocumento.IndexOf("Alfa Eléctrica")
        ' The expected rows must follow town, then risk, then name, all descending.
        Assert.True(nAlfa >= 0 AndAlso nAlfa < sDocumento.IndexOf("Gamma Reformas") AndAlso sDocumento.IndexOf("Gamma Reformas") < sDocumento.IndexOf("O'Brien Hostal"))

        ' Sin el primer campo, el segundo abre el ORDER BY.
        frm.cboCampoOrdena.SelectedIndex = -1
        ' Only the second order combo stays set, and index 0 of cboAscDesc gives ASC.
        frm.cboCampoOrdena3.SelectedIndex = -1
        frm.cboAscDesc.SelectedIndex = 0
        ' The ByRef argument now holds the new viewer, so its sOrden reflects the changed order.
        sDocumento = VistaPrevia(frm, frmVisor)
        Assert.Equal(" ORDER BY Clientes.numRiesgo ASC", frmVisor.sOrden)
        ' Ascending risk reverses the earlier sequence of the three rows.
        Assert.True(sDocumento.IndexOf("O'Brien Hostal") < sDocumento.IndexOf("Gamma Reformas") AndAlso sDocumento.IndexOf("Gamma Reformas") < sDocumento.IndexOf("Alfa Eléctrica"))
    End Sub

    ''' <summary>Fila de la rejilla de filtros guardados cuyo texto es sFiltro, enfocada.</summary>
    Private Shared Sub EnfocarFiltro(ByVal frm As frmInformesList, ByVal sFiltro As String)
        ' Focuses the first grid row whose strFiltro equals sFiltro exactly. First throws when no
        ' row matches.
        frm.grdFiltrosView.FocusedRowHandle = Enumerable.Range(0, frm.grdFiltrosView.RowCount).First(Function(h) frm.grdFiltrosView.GetRowCellValue(h, "strFiltro") = sFiltro)
    End Sub

    <Fact>
    Public Sub FiltroGuardadoSeCargaSeReescribeYSeBorra()
        Dim frm As frmInformesList = AbrirListado()
        Pulsar(frm, "btnNuevoFiltro_ElementClick")
        Condicion(frm, "Población", " igual a ", "Madrid")
        ' Saving stores the phrase in strFiltro and the SQL in strFiltroSql, with its single
        ' quotes turned into ´.
        Pulsar(frm, "btnGuardar_ElementClick")
        Assert.Contains("Población igual a Madrid|Clientes.strPoblacion =´Madrid´", Filas("SELECT strFiltro, strFiltroSql FROM InformesFiltros WHERE Informe='Listado clientes'"))

        EnfocarFiltro(frm, "Población igual a Madrid")
        ' Double-clicking loads the saved filter, and the ´ marks come back as quotes in lstSql.
        Pulsar(frm, "grdFiltrosView_DoubleClick")
        Assert.Equal({"Clientes.strPoblacion ='Madrid'"}, Lineas(frm.lstSql))
        Condicion(frm, "Baja", " igual a ", True)
        ' Saving a loaded, extended filter replaces its row, so the old text must be gone from the
        ' whole table.
        Pulsar(frm, "btnGuardar_ElementClick")
        Dim sNuevo As String = "Población igual a Madrid  además  Baja igual a Si"
        Assert.Contains(sNuevo & "|Clientes.strPoblacion =´Madrid´ AND Clientes.bolBaja=1", Filas("SELECT strFiltro, strFiltroSql FROM InformesFiltros WHERE Informe='Listado clientes'"))
        Assert.DoesNotContain("Población igual a Madrid|Clientes.strPoblacion =´Madrid´", Filas("SELECT strFiltro, strFiltroSql FROM InformesFiltros"))

        EnfocarFiltro(frm, sNuevo)
        ' The queued Yes answers the delete confirmation.
        objMensajes.colRespuestas.Enqueue(MsgBoxResult.Yes)
        ' The Delete key reaches the grid's KeyDown handler directly, with a Nothing sender.
        Llamar(frm, "grdFiltrosView_KeyDown", Nothing, New KeyEventArgs(Keys.Delete))
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM InformesFiltros WHERE strFiltro='" & sNuevo & "'")))
    End Sub

    <Fact>
    Public Sub FiltroGuardado_VuelveConLasMismasLineas()
        Dim frm As frmInformesList = AbrirListado()
        Pulsar(frm, "btnNuevoFiltro_ElementClick")
        Condicion(frm, "Población", " entre ", "A", "N")
        Condicion(frm, "Riesgo", " entre ", "100", "2000", 1)
        Condicion(frm, "Alta", " entre ", #1/1/2019#, #12/31/2021#)
        ' The normalised lines are taken before saving, because reloading a saved filter changes
        ' the spacing.
        Dim lstSql As List(Of String) = Normales(frm.lstSql)
        Dim lstFrase As List(Of String) = Normales(frm.lstFrase)
        ' The grid's strFiltro is the phrase lines joined and trimmed, which is the text
        ' EnfocarFiltro has to match.
        Dim sFiltro As String = String.Join("", Lineas(frm.lstFrase)).Trim()
        Pulsar(frm, "btnGuardar_ElementClick")
        ' Cancelling empties the lists, so only the reload below can fill them again.
        Pulsar(frm, "btnCancelar_ElementClick")
        Assert.Equal(0, frm.lstSql.ItemCount)

        EnfocarFiltro(frm, sFiltro)
        Pulsar(frm, "grdFiltrosView_DoubleClick")

        ' The reload must give back the same lines for text, numeric and date conditions, joiners
        ' included.
        Assert.Equal(lstSql, Normales(frm.lstSql))
        Assert.Equal(lstFrase, Normales(frm.lstFrase))
    End Sub
End Class
