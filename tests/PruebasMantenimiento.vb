''' <summary>
''' Mantenimiento de informes: abrir (frmAbrirInfor), campos de clasificación (frmClasificar),
''' eliminar (frmEliminarInformes), exportar (frmExportaInfo) e importar (frmImportaInfo, modImpExp).
''' </summary>
Public Class PruebasMantenimiento
    Inherits Prueba

    Private Function Mostrar(Of T As Form)(ByVal frm As T) As T
        ' Vigilar runs before Show, and DoEvents lets the form finish loading before the test
        ' touches it.
        Vigilar()
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>La fila de la rejilla cuyo sCampo vale sValor.</summary>
    Private Shared Function Fila(ByVal v As DevExpress.XtraGrid.Views.Grid.GridView, ByVal sCampo As String, ByVal sValor As String) As Integer
        ' Compares each cell as a string. First throws when no row has sValor, failing the test
        ' right away.
        Return Enumerable.Range(0, v.RowCount).First(Function(h) CStr(v.GetRowCellValue(h, sCampo)) = sValor)
    End Function

    Private Shared Function CarpetaNueva(ByVal sNombre As String) As String
        ' Deleting and recreating the folder under Entorno.sTrabajo gives each test an empty
        ' folder. The trailing "/" lets callers append a file name directly.
        Dim sRuta As String = Path.Combine(Entorno.sTrabajo, sNombre)
        If Directory.Exists(sRuta) Then Directory.Delete(sRuta, True)
        Directory.CreateDirectory(sRuta)
        Return sRuta & "/"
    End Function

    ''' <summary>La persona sale del campo: el control interior del editor pierde el foco.</summary>
    Private Shared Sub Salir(ByVal ctl As Control)
        ' The editor must contain exactly one TextBox. OnLostFocus is raised on that inner box, as
        ' when the user leaves the field.
        Llamar(ctl.Controls.OfType(Of TextBox).Single(), "OnLostFocus", EventArgs.Empty)
    End Sub

    ''' <summary>Lo guardado de un informe que viaja en sus .axs/.rep.</summary>
    Private Shared Function Guardado(ByVal sInforme As String) As List(Of String)
        ' Rows from three tables, in a fixed order because the last two queries sort, so snapshots
        ' taken before and after a round trip can be compared element by element.
        Dim lstFilas As List(Of String) = Filas("SELECT sNombreReport, sDescripcion, sSql, sGroupBy, sOrderBy, sGrupo, bFormato, sTodoEntero FROM InformesNew WHERE sNombreReport='" & sInforme & "'")
        lstFilas.AddRange(Filas("SELECT IdInforme, NombreInforme, TablaCampo, CampoReal, CampoAlias, TipoCampo FROM InformesClasi WHERE NombreInforme='" & sInforme & "' ORDER BY IdInforme"))
        lstFilas.AddRange(Filas("SELECT Informe, strFiltro, strFiltroSql FROM InformesEfe WHERE Informe='" & sInforme & "' ORDER BY strFiltro"))
        Return lstFilas
    End Function

    <Fact>
    Public Sub AbrirAgrupaBuscaEditaYDevuelveElNombre()
        Dim frm As frmAbrirInfor = Mostrar(New frmAbrirInfor)
        Dim v = frm.BandedGridView1
        ' The grid lists every report, and sGrupo is its first grouping column.
        Assert.Equal(CInt(Valor("SELECT COUNT(*) FROM InformesNew")), v.RowCount)
        Assert.Equal(0, v.Columns("sGrupo").GroupIndex)

        ' DoEvents lets the search apply. This text matches a single row.
        frm.scBuscar.Text = "Abrir uno"
        Application.DoEvents()
        Assert.Equal(1, v.RowCount)
        ' Grid edits are written to InformesNew. The bit column is cast to INT so it reads back as
        ' 1.
        v.SetRowCellValue(0, "sDescripcion", "Informe para abrir")
        v.SetRowCellValue(0, "bNoVerPrecios", True)
        Assert.Equal({"Informe para abrir|1"}, Filas("SELECT sDescripcion, CAST(bNoVerPrecios AS INT) FROM InformesNew WHERE sNombreReport='Abrir uno'"))

        v.FocusedRowHandle = 0
        ' A double-click on the focused row sets sNomInforme and disposes the form.
        Pulsar(frm, "BandedGridView1_DoubleClick")
        Assert.Equal("Abrir uno", sNomInforme)
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub ClasificacionNuevoEditarBorrarYConsultaSinTeclear()
        ' The form is filled before it is shown: report name, the fields from the report's SQL,
        ' then CrearConsulta. The key press check below shows it starts in consultation mode.
        Dim frm As New frmClasificar
        frm.sNombreInforme = "Listado proveedores"
        frm.LlenaCampos(CStr(Valor("SELECT sSql FROM InformesNew WHERE sNombreReport='Listado proveedores'")))
        frm.CrearConsulta()
        Mostrar(frm)
        ' Superset because the table list may hold more tables than these three.
        Assert.Superset(New HashSet(Of Object) From {"Proveedores", "InformesClasi", "HojasRuta"}, New HashSet(Of Object)(frm.cboTablaCampo.Properties.Items))
        Assert.Equal({"strNombre", "strPoblacion", "strEmail"}, frm.cboDataField.Properties.Items)
        ' The report starts with one classification row, for strNombre.
        Assert.Equal(1, frm.BandedGridView1.RowCount)

        Dim eTecla As New KeyPressEventArgs("x"c)
        ' In consultation mode the KeyPress handler swallows the key by setting KeyChar to Chr(0),
        ' and it shows one message.
        Llamar(frm, "frmClasificar_KeyPress", frm, eTecla)
        Assert.Equal(ChrW(0), eTecla.KeyChar)
        Assert.Equal("Esta en modo consulta. No se permiten modificaciones.", objMensajes.lstMensajes.Single())

        ' Tras ver una fila y cancelar, Nuevo deja elegir tabla y campo, y un campo nuevo no avisa.
        Pulsar(frm, "BandedGridView1_DoubleClick")
        frm.cmdCancelar.PerformClick()
        frm.cmdNuevo.PerformClick()
        eTecla = New KeyPressEventArgs("x"c)
        Llamar(frm, "frmClasificar_KeyPress", frm, eTecla)
        ' After Nuevo the key passes through and both combos are enabled.
        Assert.Equal("x"c, eTecla.KeyChar)
        Assert.True(frm.cboTablaCampo.Enabled AndAlso frm.cboDataField.Enabled)
        Const CLASI As String = "SELECT IdInforme, NombreInforme, TablaCampo, CampoReal, CampoAlias, TipoCampo FROM InformesClasi WHERE NombreInforme='Listado proveedores' ORDER BY IdInforme"
        ' Dos campos seguidos en la misma apertura; salir del alias busca la clave que se da de alta.
        For Each sCampo In {"strPoblacion|Población", "strEmail|Correo"}
            ' Each item is "column|alias". Leaving the alias checks the key that Validar will
            ' create.
            frm.cboTablaCampo.Text = "Proveedores"
            frm.cboDataField.SelectedIndex = frm.cboDataField.Properties.Items.IndexOf(sCampo.Split("|"c)(0))
            frm.txtNombreCampo.Text = sCampo.Split("|"c)(1)
            Salir(frm.txtNombreCampo)
            frm.cmdValidar.PerformClick()
            ' After Validar the form stays in entry mode, so the second field is entered without
            ' pressing Nuevo again.
            Assert.True(frm.cmdValidar.Visible AndAlso frm.cmdCancelar.Visible)
        Next
        ' IdInforme is the report name followed directly by the column, and TipoCampo is 202 for
        ' these columns. Sorting by IdInforme puts strEmail first.
        Assert.Equal({"Listado proveedoresstrEmail|Listado proveedores|Proveedores|strEmail|Correo|202",
                      "Listado proveedoresstrNombre|Listado proveedores|Proveedores|strNombre|Nombre|202",
                      "Listado proveedoresstrPoblacion|Listado proveedores|Proveedores|strPoblacion|Población|202"}, Filas(CLASI))
        Assert.Equal(3, frm.BandedGridView1.RowCount)
        ' The consultation-mode warning is still the only message, so new keys raised none.
        Assert.Single(objMensajes.lstMensajes)

        frm.cboDataField.SelectedIndex = frm.cboDataField.Properties.Items.IndexOf("strNombre")
        Salir(frm.txtNombreCampo)
        ' Picking a column that already has a row makes leaving the alias report the duplicate
        ' key.
        Assert.Equal("El código ya existe.", objMensajes.lstMensajes.Last())
        frm.cmdCancelar.PerformClick()
        ' Cancel returns to consultation mode: Nuevo shows and Validar is hidden.
        Assert.True(frm.cmdNuevo.Visible)
        Assert.False(frm.cmdValidar.Visible)

        frm.BandedGridView1.FocusedRowHandle = Fila(frm.BandedGridView1, "IdInforme", "Listado proveedoresstrPoblacion")
        Pulsar(frm, "BandedGridView1_DoubleClick")
        Assert.Equal("Población", frm.txtNombreCampo.Text)
        frm.cmdEditar.PerformClick()
        frm.txtNombreCampo.Text = "Localidad"
        frm.cmdValidar.PerformClick()
        ' Only CampoAlias changes. strPoblacion is third in IdInforme order.
        Assert.Equal("Listado proveedoresstrPoblacion|Listado proveedores|Proveedores|strPoblacion|Localidad|202", Filas(CLASI)(2))

        For Each sId In {"Listado proveedoresstrPoblacion", "Listado proveedoresstrEmail"}
            frm.BandedGridView1.FocusedRowHandle = Fila(frm.BandedGridView1, "IdInforme", sId)
            Pulsar(frm, "BandedGridView1_DoubleClick")
            ' Each row is loaded by double-click before Eliminar acts on it.
            frm.cmdEliminar.PerformClick()
        Next
        Assert.Equal({"Listado proveedoresstrNombre|Listado proveedores|Proveedores|strNombre|Nombre|202"}, Filas(CLASI))
        Assert.Equal(1, frm.BandedGridView1.RowCount)

        ' Editar una fila que otro ya cambió: avisa y sigue en consulta, sin Validar.
        frm.BandedGridView1.FocusedRowHandle = 0
        Pulsar(frm, "BandedGridView1_DoubleClick")
        ' Renaming the key outside the form makes Editar find no row. Finally restores it even if
        ' Editar throws.
        objFunciones.ExecuteSql("UPDATE InformesClasi SET IdInforme='Otro' WHERE IdInforme='Listado proveedoresstrNombre'", False, Nothing)
        Try
            frm.cmdEditar.PerformClick()
        Finally
            objFunciones.ExecuteSql("UPDATE InformesClasi SET IdInforme='Listado proveedoresstrNombre' WHERE IdInforme='Otro'", False, Nothing)
        End Try
        Assert.Equal("El código no existe.", objMensajes.lstMensajes.Last())
        ' After the warning the form is still in consultation mode.
        Assert.True(frm.cmdNuevo.Visible AndAlso Not frm.cmdValidar.Visible)
    End Sub

    <Fact>
    Public Sub EliminaSoloLosMarcadosTrasConfirmar()
        Dim frm As frmEliminarInformes = Mostrar(New frmEliminarInformes)
        Dim v = frm.BandedGridView1
        ' Reports are marked by setting bolSelected in the grid. The unmarked one must survive.
        v.SetRowCellValue(Fila(v, "sNombreReport", "Borrar uno"), "bolSelected", True)
        v.SetRowCellValue(Fila(v, "sNombreReport", "Borrar tres"), "bolSelected", True)
        Const BORRABLES As String = "SELECT sNombreReport FROM InformesNew WHERE sGrupo='Borrables' ORDER BY sNombreReport"

        ' Answering No deletes nothing, so all three are still listed.
        objMensajes.colRespuestas.Enqueue(MsgBoxResult.No)
        PulsarBoton(frm.TileNavPane1, "Eliminar")
        Assert.Equal({"Borrar dos", "Borrar tres", "Borrar uno"}, Filas(BORRABLES))

        objMensajes.colRespuestas.Enqueue(MsgBoxResult.Yes)
        PulsarBoton(frm.TileNavPane1, "Eliminar")
        Assert.Equal({"Borrar dos"}, Filas(BORRABLES))
        ' After deleting, the grid is reloaded to match the table.
        Assert.Equal(CInt(Valor("SELECT COUNT(*) FROM InformesNew")), v.RowCount)
        ' The same confirmation is asked once per Eliminar.
        Assert.Equal({"¿Desea Eliminar los Informes Seleccionados?", "¿Desea Eliminar los Informes Seleccionados?"}, objMensajes.lstMensajes)
    End Sub

    <Fact>
    Public Sub ExportaCadaMarcadoEnAxsYRep()
        Dim sCarpeta As String = CarpetaNueva("exportados")
        Dim frm As frmExportaInfo = Mostrar(New frmExportaInfo)
        Dim v = frm.BandedGridView1
        v.SetRowCellValue(Fila(v, "sNombreReport", "Exportable"), "bolSelected", True)
        v.SetRowCellValue(Fila(v, "sNombreReport", "Listado proveedores"), "bolSelected", True)
        ' Only a path inside the folder is given. The listing below shows that no such file gets
        ' created, and the exports land in that folder.
        Escribir(sCarpeta & "cualquiera.axs")
        PulsarBoton(frm.TileNavPane1, "Exportar")

        ' Each marked report produces one .axs and one .rep named after it.
        Assert.Equal({"Exportable.axs", "Exportable.rep", "Listado proveedores.axs", "Listado proveedores.rep"}, Directory.GetFiles(sCarpeta).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s))
        ' The .rep holds the report's sTodoEntero text.
        Assert.Equal(CStr(Valor("SELECT sTodoEntero FROM InformesNew WHERE sNombreReport='Exportable'")), File.ReadAllText(sCarpeta & "Exportable.rep").Trim())
        Dim byAxs() As Byte = File.ReadAllBytes(sCarpeta & "Exportable.axs")
        ' The .axs starts with an eight-byte Int64 length of 9, followed by the nine ASCII bytes
        ' "gesReport".
        Assert.Equal(9L, BitConverter.ToInt64(byAxs, 0))
        Assert.Equal("gesReport", Text.Encoding.ASCII.GetString(byAxs, 8, 9))
        Assert.Equal({"La exportación se ha hecho correctamente."}, objMensajes.lstMensajes)
    End Sub

    <Fact>
    Public Sub ImportaLosMarcadosDeLaCarpetaElegida()
        Dim sCarpeta As String = CarpetaNueva("importar")
        ' The snapshot is taken first. Each report is then exported to the working directory and
        ' moved, together with its .rep, into the import folder.
        Dim lstAntes As List(Of String) = Guardado("Importable")
        For Each sInforme In {"Importable", "Listado proveedores"}
            Exportar(sInforme, sInforme & ".axs")
            File.Move(sInforme & ".axs", sCarpeta & sInforme & ".axs")
            File.Move(sInforme & ".rep", sCarpeta & sInforme & ".rep")
        Next
        ' Borrar with True removes the report and its related rows, as the empty snapshot shows.
        Borrar("Importable", True)
        Assert.Empty(Guardado("Importable"))

        Dim frm As frmImportaInfo = Mostrar(New frmImportaInfo)
        Escribir(sCarpeta & "Importable.axs")
        ' "Ruta" lists the folder's .axs files in the private lstFiles list.
        PulsarBoton(frm.TileNavPane1, "Ruta")
        Dim lstFicheros As CheckedListBox = Privado(Of CheckedListBox)(frm, "lstFiles")
        Assert.Equal({"Importable.axs", "Listado proveedores.axs"}, lstFicheros.Items.Cast(Of Object).Select(Function(o) o.ToString()).OrderBy(Function(s) s))
        ' Only one file is checked, so the other report is not imported again and its count stays
        ' 1.
        lstFicheros.SetItemChecked(lstFicheros.Items.IndexOf("Importable.axs"), True)
        PulsarBoton(frm.TileNavPane1, "Importar")

        ' The import must restore every snapshot row exactly.
        Assert.Equal(lstAntes, Guardado("Importable"))
        Assert.Equal(1L, CLng(Valor("SELECT COUNT(*) FROM InformesNew WHERE sNombreReport='Listado proveedores'")))
        Assert.Empty(objMensajes.lstMensajes)
    End Sub

    <Fact>
    Public Sub ExportarEImportar_DevuelveElInformeConSusClasiYEfe()
        Dim lstAntes As List(Of String) = Guardado("Exportable")
        ' One InformesNew row plus three rows from InformesClasi and InformesEfe together.
        Assert.Equal(4, lstAntes.Count)
        Exportar("Exportable", "Ida y vuelta.axs")
        Borrar("Exportable", True)
        Assert.Empty(Guardado("Exportable"))

        Importar("Ida y vuelta.axs")
        Assert.Equal(lstAntes, Guardado("Exportable"))
        Assert.Empty(objMensajes.lstMensajes)
        ' bFormato vuelve como 1 (BIT), así que el visor lo sigue ofreciendo entre los formatos del grupo.
        Dim lstFormatos As List(Of String) = Nothing
        ' The callback captures the formats the viewer offers when MuestraFormato opens it.
        AlAbrir(Of frmVisorInfoNew)(Sub(v) lstFormatos = Formatos(v))
        Visor("Varios", "").MuestraFormato("Exportable", False, "Varios")
        Assert.Equal({"Exportable"}, lstFormatos)
    End Sub

    <Fact>
    Public Sub Importar_RechazaUnArchivoSinLaMarca()
        ' The file has the same length prefix of 9 but a different nine-byte mark, and its .rep
        ' holds an empty layout.
        File.WriteAllBytes("Ajeno.axs", BitConverter.GetBytes(9L).Concat(Text.Encoding.ASCII.GetBytes("otroFormt")).ToArray())
        File.WriteAllText("Ajeno.rep", "<XtraReportsLayoutSerializer />")
        Dim nInformes As Integer = CInt(Valor("SELECT COUNT(*) FROM InformesNew"))

        Importar("Ajeno.axs")
        Assert.Equal("El archivo Ajeno.axs no ha sido creado con el Generador de Reports.", objMensajes.lstMensajes.Single())
        ' A rejected file adds no report.
        Assert.Equal(nInformes, CInt(Valor("SELECT COUNT(*) FROM InformesNew")))

        ' Uno cortado a medias avisa y queda cerrado: el siguiente se puede abrir.
        Exportar("Exportable", "Cortado.axs")
        ' Only the first 40 bytes are kept, so reading the file fails partway through.
        File.WriteAllBytes("Cortado.axs", File.ReadAllBytes("Cortado.axs").Take(40).ToArray())
        Importar("Cortado.axs")
        Importar("Ajeno.axs")
        Assert.StartsWith("El archivo Cortado.axs a generado este Error:", objMensajes.lstMensajes(1))
        ' The third message equals the first, so the import after the failed one behaves like the
        ' very first.
        Assert.Equal(objMensajes.lstMensajes(0), objMensajes.lstMensajes(2))
        Assert.Equal(nInformes, CInt(Valor("SELECT COUNT(*) FROM InformesNew")))
    End Sub

    <Fact>
    Public Sub Importar_NombreExistenteSeReemplazaSeRenombraOSeDeja()
        Dim lstAntes As List(Of String) = Guardado("Exportable")
        Exportar("Exportable", "Existente.axs")
        objFunciones.ExecuteSql("UPDATE InformesNew SET sDescripcion='Cambiada' WHERE sNombreReport='Exportable'", False, Nothing)

        ' Cancel on the existing-name question leaves the changed report untouched.
        objMensajes.colRespuestas.Enqueue(MsgBoxResult.Cancel)
        Importar("Existente.axs")
        Assert.Equal("Cambiada", Valor("SELECT sDescripcion FROM InformesNew WHERE sNombreReport='Exportable'"))

        ' Reemplazar sin su .rep: falla antes de borrar, y el informe sigue.
        File.Move("Existente.rep", "Existente.falta")
        ' Yes means replace, but with the .rep missing the import fails and the description stays
        ' changed.
        objMensajes.colRespuestas.Enqueue(MsgBoxResult.Yes)
        Importar("Existente.axs")
        File.Move("Existente.falta", "Existente.rep")
        Assert.Equal("Cambiada", Valor("SELECT sDescripcion FROM InformesNew WHERE sNombreReport='Exportable'"))

        objMensajes.colRespuestas.Enqueue(MsgBoxResult.Yes)
        ' With the .rep back, Yes replaces the report and restores every snapshot row, the
        ' description included.
        Importar("Existente.axs")
        Assert.Equal(lstAntes, Guardado("Exportable"))

        objMensajes.colRespuestas.Enqueue(MsgBoxResult.No)
        ' No means rename, and Escribir supplies the new name.
        Escribir("Exportable copia")
        Importar("Existente.axs")
        Assert.Equal(lstAntes, Guardado("Exportable"))
        ' The copy equals the original with "Exportable" replaced everywhere, IdInforme keys
        ' included, and the original stays as it was.
        Assert.Equal(lstAntes.Select(Function(s) s.Replace("Exportable", "Exportable copia")), Guardado("Exportable copia"))
        ' Five messages in all across the four imports.
        Assert.Equal(5, objMensajes.lstMensajes.Count)
    End Sub
End Class
