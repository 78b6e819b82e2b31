Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

''' <summary>
''' Diseño de rejillas y desplegables de búsqueda a partir de un DiseñoGrid: una columna por fila
''' {Título, Campo, Ancho, Tipo} de sDatosGridView, de solo lectura salvo que se pida editar.
''' </summary>
Public Class clsDesignerGridBand

    Private objFunciones As New clsFunciones

    ''' <summary>
    ''' Ejecuta sSql, diseña la vista con sDatosGridView, enlaza la rejilla y devuelve la tabla
    ''' (con nombre sTabla). sCabecera es el título de la banda de una vista por bandas.
    ''' bQuitarFiltros limpia los filtros que tuviera la vista; bEditable permite editar la vista
    ''' (cada columna sigue sin permitirlo hasta que se active); bFilaFiltro muestra la fila de
    ''' filtros; bCombinarCeldas combina celdas iguales; bAjustarAnchos ajusta los anchos al
    ''' contenido.
    ''' </summary>
    Public Function CrearColumnasGrid(ByVal grid As GridControl, ByVal vista As GridView, ByVal sCabecera As String, ByVal sDatosGridView As String(,),
                                      ByVal sTitulo As String, ByVal sTabla As String, ByVal sSql As String,
                                      ByVal bQuitarFiltros As Boolean, ByVal bEditable As Boolean, ByVal bFilaFiltro As Boolean,
                                      ByVal bCombinarCeldas As Boolean, ByVal bAjustarAnchos As Boolean, ByVal cnConexion As SqlConnection) As DataTable
        Dim dtDatos As DataTable = objFunciones.LlenarDataTable(sSql, False, cnConexion)
        dtDatos.TableName = sTabla

        If bQuitarFiltros Then
            vista.ClearColumnsFilter()
            vista.ActiveFilterString = ""
        End If
        DiseñarVista(vista, sDatosGridView)
        vista.OptionsBehavior.Editable = bEditable
        vista.OptionsView.ShowAutoFilterRow = bFilaFiltro
        vista.OptionsView.AllowCellMerge = bCombinarCeldas

        Dim vistaBandas As DevExpress.XtraGrid.Views.BandedGrid.BandedGridView = TryCast(vista, DevExpress.XtraGrid.Views.BandedGrid.BandedGridView)
        If vistaBandas IsNot Nothing AndAlso vistaBandas.Bands.Count > 0 Then vistaBandas.Bands(0).Caption = sCabecera

        grid.DataSource = dtDatos
        If bAjustarAnchos Then vista.BestFitColumns()
        Return dtDatos
    End Function

    ''' <summary>
    ''' Rellena un SearchLookUpEdit con el resultado de sSql y diseña su vista desplegable
    ''' (nAncho x nAlto). Muestra y devuelve por defecto el primer campo del diseño.
    ''' </summary>
    Public Sub EnviarDiseñorComboSearch(ByVal diseño As DiseñoGrid, ByVal vista As GridView, ByVal slue As DevExpress.XtraEditors.SearchLookUpEdit,
                                        ByVal sSql As String, ByVal sTabla As String, ByVal sTitulo As String,
                                        ByVal nAncho As Integer, ByVal nAlto As Integer, ByVal bFilaFiltro As Boolean, ByVal cnConexion As SqlConnection)
        Dim dtDatos As DataTable = objFunciones.LlenarDataTable(sSql, False, cnConexion)
        dtDatos.TableName = sTabla

        DiseñarVista(vista, diseño.sDatosGridView)
        vista.OptionsView.ShowAutoFilterRow = bFilaFiltro
        With slue.Properties
            .DataSource = dtDatos
            .DisplayMember = diseño.sDatosGridView(0, 1)
            .ValueMember = diseño.sDatosGridView(0, 1)
            .PopupFormSize = New Size(nAncho, nAlto)
        End With
    End Sub

    ''' <summary>
    ''' Igual que EnviarDiseñorComboSearch para un editor de repositorio (p. ej. el de una barra).
    ''' </summary>
    Public Sub DiseñoSlueRepository(ByVal diseño As DiseñoGrid, ByVal vista As GridView, ByVal repositorio As DevExpress.XtraEditors.Repository.RepositoryItemSearchLookUpEdit,
                                    ByVal sSql As String, ByVal sNombre As String, ByVal sTitulo As String, ByVal nAncho As Integer)
        Dim dtDatos As DataTable = objFunciones.LlenarDataTable(sSql, False, Nothing)
        dtDatos.TableName = sNombre

        DiseñarVista(vista, diseño.sDatosGridView)
        With repositorio
            .DataSource = dtDatos
            .DisplayMember = diseño.sDatosGridView(0, 1)
            .ValueMember = diseño.sDatosGridView(0, 1)
            .PopupFormSize = New Size(nAncho, If(.PopupFormSize.Height > 0, .PopupFormSize.Height, 300))
        End With
    End Sub

    ''' <summary>Una columna de solo lectura por fila del diseño, en ese orden.</summary>
    Private Sub DiseñarVista(ByVal vista As GridView, ByVal sDatosGridView As String(,))
        vista.Columns.Clear()
        If sDatosGridView Is Nothing Then Exit Sub

        For nFila As Integer = 0 To sDatosGridView.GetUpperBound(0)
            Dim colRejilla As New GridColumn
            colRejilla.Caption = sDatosGridView(nFila, 0)
            colRejilla.FieldName = sDatosGridView(nFila, 1)
            colRejilla.Width = CInt(Val(sDatosGridView(nFila, 2)))
            colRejilla.OptionsColumn.AllowEdit = False
            If UCase(Trim(sDatosGridView(nFila, 3))) = "CHECKBOX" Then
                colRejilla.ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
            End If
            vista.Columns.Add(colRejilla)
            colRejilla.Visible = True
            colRejilla.VisibleIndex = nFila
        Next
    End Sub

End Class
