Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

''' <summary>
''' Une un SearchControl a una rejilla: lo escrito filtra las filas y sus botones de imagen, en
''' este orden, activan la fila de filtros, exportan a Excel, guardan la rejilla (orden y anchos
''' de columnas, con el nombre del formulario), la reinician a su estado original, combinan las
''' celdas iguales y quitan todos los filtros. El botón de borrar (ClearButton) no cuenta.
''' </summary>
Public Class clsBuscarGridSearchControl

    ''' <summary>Carpeta donde se guarda la configuración de cada rejilla.</summary>
    Private sCarpetaRejillas As String = Path.Combine(Application.StartupPath, "Rejillas")

    Private mGrid As GridControl
    Private mVista As GridView
    Private mBuscar As SearchControl
    Private msNombre As String
    Private msRejillaOriginal As String

    Public Sub VincularControlBuscar(ByVal grid As GridControl, ByVal vista As GridView, ByVal sNombre As String, ByVal scBuscar As SearchControl, ByVal bFilaFiltro As Boolean)
        mGrid = grid
        mVista = vista
        mBuscar = scBuscar
        msNombre = sNombre

        ' Estado original para "Reiniciar Rejilla"; después, la configuración guardada si la hay.
        msRejillaOriginal = Path.Combine(Path.GetTempPath(), "Rejilla_" & msNombre & "_" & mGrid.Name & ".original.xml")
        mVista.SaveLayoutToXml(msRejillaOriginal)
        If File.Exists(RutaRejilla()) Then mVista.RestoreLayoutFromXml(RutaRejilla())
        mVista.OptionsView.ShowAutoFilterRow = bFilaFiltro

        AddHandler mBuscar.TextChanged, AddressOf scBuscar_TextChanged
        AddHandler mBuscar.ButtonClick, AddressOf scBuscar_ButtonClick
    End Sub

    ''' <summary>Archivo de la configuración guardada de esta rejilla.</summary>
    Private Function RutaRejilla() As String
        Return Path.Combine(sCarpetaRejillas, msNombre & "_" & mGrid.Name & ".xml")
    End Function

    Private Sub scBuscar_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        mVista.FindFilterText = mBuscar.Text
    End Sub

    Private Sub scBuscar_ButtonClick(ByVal sender As Object, ByVal e As ButtonPressedEventArgs)
        If TypeOf e.Button Is DevExpress.XtraEditors.Repository.ClearButton Then
            mBuscar.Text = ""
            Exit Sub
        End If

        Dim nBoton As Integer = 0
        For Each boton As EditorButton In mBuscar.Properties.Buttons
            If boton Is e.Button Then Exit For
            If Not TypeOf boton Is DevExpress.XtraEditors.Repository.ClearButton Then nBoton += 1
        Next

        Select Case nBoton
            Case 0
                ActivarFiltros()
            Case 1
                Using dlgGuardar As New SaveFileDialog
                    dlgGuardar.Filter = "Libro de Excel (*.xlsx)|*.xlsx"
                    dlgGuardar.FileName = msNombre & ".xlsx"
                    If dlgGuardar.ShowDialog() = DialogResult.OK Then ExportarExcel(dlgGuardar.FileName)
                End Using
            Case 2
                GuardarRejilla()
            Case 3
                ReiniciarRejilla()
            Case 4
                CombinarCeldas()
            Case 5
                QuitarFiltros()
        End Select
    End Sub

    ''' <summary>Muestra u oculta la fila de filtros de cada columna.</summary>
    Private Sub ActivarFiltros()
        mVista.OptionsView.ShowAutoFilterRow = Not mVista.OptionsView.ShowAutoFilterRow
    End Sub

    ''' <summary>
    ''' Escribe en sRuta un libro de Excel con las columnas visibles (en su orden, con su título)
    ''' y las filas que muestra la rejilla.
    ''' </summary>
    Private Sub ExportarExcel(ByVal sRuta As String)
        Dim lstColumnas As New List(Of GridColumn)
        For Each colRejilla As GridColumn In mVista.Columns
            If colRejilla.Visible AndAlso colRejilla.VisibleIndex >= 0 Then lstColumnas.Add(colRejilla)
        Next
        lstColumnas = lstColumnas.OrderBy(Function(c) c.VisibleIndex).ToList()

        Using libro As New ClosedXML.Excel.XLWorkbook()
            Dim hoja = libro.Worksheets.Add(NombreHoja())
            For nColumna As Integer = 0 To lstColumnas.Count - 1
                hoja.Cell(1, nColumna + 1).Value = If(lstColumnas(nColumna).Caption <> "", lstColumnas(nColumna).Caption, lstColumnas(nColumna).FieldName)
            Next
            hoja.Row(1).Style.Font.Bold = True

            Dim nFilaHoja As Integer = 2
            For nFila As Integer = 0 To mVista.RowCount - 1
                Dim arValores(lstColumnas.Count - 1) As Object
                Dim bConDatos As Boolean = False
                For nColumna As Integer = 0 To lstColumnas.Count - 1
                    arValores(nColumna) = mVista.GetRowCellValue(nFila, lstColumnas(nColumna).FieldName)
                    If arValores(nColumna) IsNot Nothing Then bConDatos = True
                Next
                ' Las filas de grupo no tienen valores de celda.
                If bConDatos Then
                    For nColumna As Integer = 0 To lstColumnas.Count - 1
                        PonerCelda(hoja.Cell(nFilaHoja, nColumna + 1), arValores(nColumna))
                    Next
                    nFilaHoja += 1
                End If
            Next
            hoja.Columns().AdjustToContents()
            libro.SaveAs(sRuta)
        End Using
    End Sub

    Private Function NombreHoja() As String
        Dim sHoja As String = New String(msNombre.Where(Function(c) "[]:*?/\".IndexOf(c) < 0).ToArray())
        If sHoja = "" Then sHoja = "Hoja1"
        Return Strings.Left(sHoja, 31)
    End Function

    Private Shared Sub PonerCelda(ByVal celda As ClosedXML.Excel.IXLCell, ByVal oValor As Object)
        If oValor Is Nothing OrElse IsDBNull(oValor) Then Exit Sub
        If TypeOf oValor Is Boolean Then
            celda.Value = CBool(oValor)
        ElseIf TypeOf oValor Is DateTime Then
            celda.Value = CDate(oValor)
        ElseIf TypeOf oValor Is String Then
            celda.Value = CStr(oValor)
        ElseIf IsNumeric(oValor) Then
            celda.Value = CDbl(oValor)
        Else
            celda.Value = oValor.ToString()
        End If
    End Sub

    ''' <summary>Guarda el orden, los anchos y la visibilidad de las columnas.</summary>
    Private Sub GuardarRejilla()
        Directory.CreateDirectory(sCarpetaRejillas)
        mVista.SaveLayoutToXml(RutaRejilla())
    End Sub

    ''' <summary>Vuelve al estado original de las columnas y olvida la configuración guardada.</summary>
    Private Sub ReiniciarRejilla()
        If File.Exists(msRejillaOriginal) Then mVista.RestoreLayoutFromXml(msRejillaOriginal)
        If File.Exists(RutaRejilla()) Then File.Delete(RutaRejilla())
    End Sub

    ''' <summary>Combina (o separa) las celdas contiguas de igual valor.</summary>
    Private Sub CombinarCeldas()
        mVista.OptionsView.AllowCellMerge = Not mVista.OptionsView.AllowCellMerge
    End Sub

    ''' <summary>Quita los filtros de todas las columnas y el texto de búsqueda.</summary>
    Private Sub QuitarFiltros()
        mVista.ClearColumnsFilter()
        mVista.ActiveFilterString = ""
        mBuscar.Text = ""
        mVista.FindFilterText = ""
    End Sub

End Class
