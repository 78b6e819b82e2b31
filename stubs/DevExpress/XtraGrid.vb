' Stand-in for the DevExpress WinForms suite (commercial, not served): the grid (XtraGrid, its
' Columns and Views), only what the module and Funciones use. A GridView holds the rows of its
' DataTable (filtered, found, grouped) and answers for them; the GridControl shows it in a
' DataGridView: visible columns in VisibleIndex order, filter row, group rows, editable cells.

Namespace XtraGrid

    Public Class GridControl
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Friend Const FILA_FILTRO As Integer = Integer.MinValue + 2

        Private WithEvents dgv As DataGridView
        Private lblBandas As Label
        Private mVista As Views.Base.BaseView
        Private mOrigen As Object
        Private lstMapa As New List(Of Integer)
        Private bCargando As Boolean
        Private ReadOnly objRefresco As Utils.RefrescoAplazado
        Private bAvisadoCambiando As Boolean

        ''' <summary>Solo lectura aunque la vista sea editable (la rejilla de un desplegable).</summary>
        Friend bSoloLectura As Boolean
        Friend Event FilaPulsada(ByVal nFila As Integer)

        Public ReadOnly Property ViewCollection As New List(Of Views.Base.BaseView)

        Public Sub New()
            dgv = New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                .AllowUserToResizeRows = False, .AllowUserToOrderColumns = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                .MultiSelect = False, .BackgroundColor = Color.White, .BorderStyle = System.Windows.Forms.BorderStyle.None,
                .RowHeadersWidth = 24, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2, .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing,
                .ColumnHeadersHeight = 24}
            lblBandas = New Label With {.Dock = DockStyle.Top, .Height = 20, .TextAlign = ContentAlignment.MiddleCenter,
                .BackColor = SystemColors.Control, .Visible = False}
            Controls.Add(dgv)
            Controls.Add(lblBandas)
            Size = New Size(400, 200)
            objRefresco = New Utils.RefrescoAplazado(Me, AddressOf Refrescar)
        End Sub

        Public Property MainView As Views.Base.BaseView
            Get
                Return mVista
            End Get
            Set(value As Views.Base.BaseView)
                mVista = value
                If value IsNot Nothing Then
                    If Not ViewCollection.Contains(value) Then ViewCollection.Add(value)
                    value.mGrid = Me
                    Dim vista As Views.Grid.GridView = TryCast(value, Views.Grid.GridView)
                    If vista IsNot Nothing AndAlso mOrigen IsNot Nothing Then vista.EstablecerOrigen(mOrigen)
                End If
                ProgramarRefresco()
            End Set
        End Property

        ''' <summary>Un DataTable (o DataView, o DataSet con su primera tabla).</summary>
        Public Property DataSource As Object
            Get
                Return mOrigen
            End Get
            Set(value As Object)
                mOrigen = value
                Dim vista As Views.Grid.GridView = TryCast(mVista, Views.Grid.GridView)
                If vista IsNot Nothing Then vista.EstablecerOrigen(value)
                ProgramarRefresco()
            End Set
        End Property

        ''' <summary>
        ''' Any source other than a DataTable, a DataView or a DataSet with at least one table gives
        ''' no table here, so a BindingSource or a list of objects shows no rows, while DevExpress
        ''' binds to those as well. For a DataView, only its Table is taken, so the view's own
        ''' RowFilter and Sort are ignored, unlike DevExpress, which shows the rows the DataView
        ''' exposes.
        ''' </summary>
        Friend Shared Function TablaDe(ByVal oOrigen As Object) As DataTable
            If TypeOf oOrigen Is DataTable Then Return DirectCast(oOrigen, DataTable)
            If TypeOf oOrigen Is DataView Then Return DirectCast(oOrigen, DataView).Table
            If TypeOf oOrigen Is DataSet AndAlso DirectCast(oOrigen, DataSet).Tables.Count > 0 Then Return DirectCast(oOrigen, DataSet).Tables(0)
            Return Nothing
        End Function

        ''' <summary>
        ''' BeginInit does nothing in this stub; in DevExpress it suspends the control's updates
        ''' until EndInit, while here each change still schedules its own deferred repaint.
        ''' </summary>
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            ProgramarRefresco()
        End Sub

        Friend ReadOnly Property Rejilla As DataGridView
            Get
                Return dgv
            End Get
        End Property

        ''' <summary>Vuelve a pintar la vista cuando el bucle de mensajes quede libre.</summary>
        Friend Sub ProgramarRefresco()
            objRefresco.Programar()
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            dgv.Focus()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso mVista IsNot Nothing AndAlso mVista.mGrid Is Me Then mVista.mGrid = Nothing
            MyBase.Dispose(disposing)
        End Sub

        Private Function VistaRejilla() As Views.Grid.GridView
            Return TryCast(mVista, Views.Grid.GridView)
        End Function

        ''' <summary>
        ''' Of all ColumnEdit repository items, only RepositoryItemCheckEdit has any effect in this
        ''' stub (a check box column). Any other editor assigned to a column is ignored and the cell
        ''' is edited as plain text, unlike DevExpress, which uses the assigned editor for the cell.
        ''' </summary>
        Private Shared Function EsCasilla(ByVal col As XtraGrid.Columns.GridColumn) As Boolean
            Return TypeOf col.ColumnEdit Is XtraEditors.Repository.RepositoryItemCheckEdit OrElse col.ColumnType Is GetType(Boolean)
        End Function

        ''' <summary>Manejador de fila del DataGridView: handle de datos, grupo (negativo) o FILA_FILTRO.</summary>
        Friend Function HandleDeFila(ByVal nFila As Integer) As Integer
            If nFila < 0 OrElse nFila >= lstMapa.Count Then Return Integer.MinValue
            Return lstMapa(nFila)
        End Function

        ''' <summary>Reconstruye columnas y filas del DataGridView desde la vista.</summary>
        Friend Sub Refrescar()
            Dim vista As Views.Grid.GridView = VistaRejilla()
            Dim nFoco As Integer = If(vista Is Nothing, 0, vista.FocusedRowHandle)
            Dim sColActual As String = Nothing
            If dgv.CurrentCell IsNot Nothing Then sColActual = DirectCast(dgv.Columns(dgv.CurrentCell.ColumnIndex).Tag, XtraGrid.Columns.GridColumn).FieldName
            Dim nPrimera As Integer = Math.Max(dgv.FirstDisplayedScrollingRowIndex, 0)

            bCargando = True
            Try
                dgv.Rows.Clear()
                dgv.Columns.Clear()
                lstMapa.Clear()
                lblBandas.Visible = False
                If vista Is Nothing Then Return

                Dim vistaBandas As Views.BandedGrid.BandedGridView = TryCast(vista, Views.BandedGrid.BandedGridView)
                If vistaBandas IsNot Nothing AndAlso vistaBandas.Bands.Count > 0 Then
                    ' Bands are only shown as their captions joined into one label above the
                    ' headers; they don't span or group their columns as DevExpress bands do.
                    lblBandas.Text = String.Join("   ", vistaBandas.Bands.Select(Function(b) b.Caption))
                    lblBandas.Visible = True
                End If

                Dim lstCols As List(Of XtraGrid.Columns.GridColumn) = vista.ColumnasMostradas()
                For Each col As XtraGrid.Columns.GridColumn In lstCols
                    Dim dc As DataGridViewColumn
                    If EsCasilla(col) Then
                        dc = New DataGridViewCheckBoxColumn
                        dc.ValueType = GetType(Boolean)
                    Else
                        dc = New DataGridViewTextBoxColumn
                        If col.ColumnType IsNot GetType(Object) Then dc.ValueType = col.ColumnType
                    End If
                    dc.HeaderText = If(col.Caption <> "", col.Caption, col.FieldName)
                    dc.Name = col.FieldName
                    dc.Tag = col
                    dc.SortMode = DataGridViewColumnSortMode.NotSortable
                    dc.MinimumWidth = 20
                    dc.FillWeight = Math.Max(col.Width, 20)
                    dgv.Columns.Add(dc)
                Next
                If lstCols.Count = 0 Then Return

                If vista.OptionsView.ShowAutoFilterRow Then
                    Dim nFila As Integer = dgv.Rows.Add()
                    Dim fila As DataGridViewRow = dgv.Rows(nFila)
                    For i As Integer = 0 To lstCols.Count - 1
                        If TypeOf fila.Cells(i) Is DataGridViewCheckBoxCell Then fila.Cells(i) = New DataGridViewTextBoxCell With {.ValueType = GetType(String)}
                        fila.Cells(i).ValueType = GetType(String)
                        fila.Cells(i).Value = lstCols(i).sFiltro
                    Next
                    fila.DefaultCellStyle.BackColor = Color.LightYellow
                    fila.Frozen = True
                    lstMapa.Add(FILA_FILTRO)
                End If

                Dim lstGrupo As List(Of XtraGrid.Columns.GridColumn) = vista.ColumnasAgrupadas()
                Dim sGrupoAnterior As String = Nothing
                Dim nGrupo As Integer = 0
                Dim bEditable As Boolean = vista.OptionsBehavior.Editable AndAlso Not bSoloLectura
                For h As Integer = 0 To vista.RowCount - 1
                    Dim drFila As DataRow = vista.FilaDatos(h)
                    ' Group rows here are flat, read-only rows with every data row always listed
                    ' under them; unlike DevExpress group rows, they can't be collapsed or
                    ' expanded.
                    If lstGrupo.Count > 0 Then
                        Dim sGrupo As String = String.Join(" - ", lstGrupo.Select(Function(c) c.Caption & ": " & Convert.ToString(drFila(c.FieldName))))
                        If sGrupoAnterior Is Nothing OrElse sGrupo <> sGrupoAnterior Then
                            nGrupo += 1
                            Dim nFilaGrupo As Integer = dgv.Rows.Add()
                            Dim filaGrupo As DataGridViewRow = dgv.Rows(nFilaGrupo)
                            For i As Integer = 0 To lstCols.Count - 1
                                If TypeOf filaGrupo.Cells(i) Is DataGridViewCheckBoxCell Then filaGrupo.Cells(i) = New DataGridViewTextBoxCell
                                filaGrupo.Cells(i).ValueType = GetType(String)
                            Next
                            filaGrupo.Cells(0).Value = sGrupo
                            filaGrupo.ReadOnly = True
                            filaGrupo.DefaultCellStyle.BackColor = Color.Gainsboro
                            filaGrupo.DefaultCellStyle.Font = New Font(dgv.Font, FontStyle.Bold)
                            lstMapa.Add(-nGrupo)
                            sGrupoAnterior = sGrupo
                        End If
                    End If
                    Dim arValores(lstCols.Count - 1) As Object
                    For i As Integer = 0 To lstCols.Count - 1
                        Dim oValor As Object = vista.GetRowCellValue(h, lstCols(i).FieldName)
                        If EsCasilla(lstCols(i)) Then oValor = Not (oValor Is Nothing OrElse IsDBNull(oValor)) AndAlso CBool(oValor)
                        arValores(i) = oValor
                    Next
                    Dim nDatos As Integer = dgv.Rows.Add(arValores)
                    For i As Integer = 0 To lstCols.Count - 1
                        If Not (bEditable AndAlso lstCols(i).OptionsColumn.AllowEdit) OrElse EsCasilla(lstCols(i)) Then dgv.Rows(nDatos).Cells(i).ReadOnly = True
                    Next
                    lstMapa.Add(h)
                Next

                ' Vuelve a la fila enfocada y a la posición de antes.
                Dim nDestino As Integer = lstMapa.IndexOf(nFoco)
                If nDestino >= 0 Then
                    Dim nCol As Integer = 0
                    If sColActual IsNot Nothing AndAlso dgv.Columns.Contains(sColActual) Then nCol = dgv.Columns(sColActual).Index
                    dgv.CurrentCell = dgv.Rows(nDestino).Cells(nCol)
                Else
                    dgv.CurrentCell = Nothing
                End If
                If nPrimera < dgv.Rows.Count Then dgv.FirstDisplayedScrollingRowIndex = nPrimera
            Catch ex As InvalidOperationException
                ' Reentrada del DataGridView: se pinta en el próximo refresco.
            Finally
                bCargando = False
            End Try
        End Sub

        ''' <summary>Lleva la selección a la fila de datos h (FocusedRowHandle puesto por código).</summary>
        Friend Sub SeleccionarFila(ByVal h As Integer)
            If bCargando OrElse objRefresco.Pendiente Then Return
            Dim nFila As Integer = lstMapa.IndexOf(h)
            If nFila < 0 OrElse dgv.Columns.Count = 0 Then Return
            bCargando = True
            Try
                dgv.CurrentCell = dgv.Rows(nFila).Cells(If(dgv.CurrentCell Is Nothing, 0, dgv.CurrentCell.ColumnIndex))
            Catch ex As InvalidOperationException
            Finally
                bCargando = False
            End Try
        End Sub

        Private Sub dgv_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgv.CurrentCellChanged
            If bCargando OrElse dgv.CurrentCell Is Nothing OrElse VistaRejilla() Is Nothing Then Return
            Dim h As Integer = HandleDeFila(dgv.CurrentCell.RowIndex)
            If h <> FILA_FILTRO Then VistaRejilla().FocoDesdeRejilla(h)
        End Sub

        Private Sub dgv_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgv.CellBeginEdit
            Dim h As Integer = HandleDeFila(e.RowIndex)
            If h = FILA_FILTRO Then Return
            Dim col As XtraGrid.Columns.GridColumn = DirectCast(dgv.Columns(e.ColumnIndex).Tag, XtraGrid.Columns.GridColumn)
            If h < 0 OrElse bSoloLectura OrElse Not VistaRejilla().OptionsBehavior.Editable OrElse Not col.OptionsColumn.AllowEdit Then e.Cancel = True
        End Sub

        Private Sub dgv_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellClick
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim h As Integer = HandleDeFila(e.RowIndex)
            If h >= 0 Then BeginInvoke(New MethodInvoker(Sub() RaiseEvent FilaPulsada(h)))
            Dim celda As DataGridViewCell = dgv.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If h < 0 Then Return
            If TypeOf celda Is DataGridViewCheckBoxCell Then
                ' La casilla la cambia la rejilla (no el DataGridView): un clic en cualquier parte de la celda.
                If CasillaEditable(celda) Then BeginInvoke(New MethodInvoker(Sub() If celda.DataGridView Is dgv Then ConmutarCasilla(celda)))
            ElseIf Not celda.ReadOnly AndAlso Not dgv.IsCurrentCellInEditMode AndAlso dgv.CurrentCell Is celda Then
                dgv.BeginEdit(True)
            End If
        End Sub

        Private Function CasillaEditable(ByVal celda As DataGridViewCell) As Boolean
            Dim col As XtraGrid.Columns.GridColumn = DirectCast(celda.OwningColumn.Tag, XtraGrid.Columns.GridColumn)
            Return HandleDeFila(celda.RowIndex) >= 0 AndAlso Not bSoloLectura AndAlso VistaRejilla().OptionsBehavior.Editable AndAlso col.OptionsColumn.AllowEdit
        End Function

        Private Sub ConmutarCasilla(ByVal celda As DataGridViewCell)
            Dim h As Integer = HandleDeFila(celda.RowIndex)
            If h < 0 Then Return
            Dim bNuevo As Boolean = Not (celda.Value IsNot Nothing AndAlso Not IsDBNull(celda.Value) AndAlso CBool(celda.Value))
            VistaRejilla().AvisarCambiando(h, DirectCast(celda.OwningColumn.Tag, XtraGrid.Columns.GridColumn), bNuevo)
            bAvisadoCambiando = True
            celda.Value = bNuevo
        End Sub

        Private Sub dgv_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellValueChanged
            If bCargando OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim h As Integer = HandleDeFila(e.RowIndex)
            Dim col As XtraGrid.Columns.GridColumn = DirectCast(dgv.Columns(e.ColumnIndex).Tag, XtraGrid.Columns.GridColumn)
            Dim oValor As Object = dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            If h = FILA_FILTRO Then
                col.sFiltro = Convert.ToString(oValor)
                VistaRejilla().RefreshData()
            ElseIf h >= 0 Then
                If Not bAvisadoCambiando Then VistaRejilla().AvisarCambiando(h, col, oValor)
                bAvisadoCambiando = False
                VistaRejilla().SetRowCellValue(h, col.FieldName, oValor)
            End If
        End Sub

        Private Sub dgv_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgv.DataError
            e.ThrowException = False
            Beep()
        End Sub

        Private Sub dgv_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles dgv.ColumnWidthChanged
            If Not bCargando AndAlso e.Column.Tag IsNot Nothing Then DirectCast(e.Column.Tag, XtraGrid.Columns.GridColumn).Width = e.Column.Width
        End Sub

        Private Sub dgv_KeyDown(sender As Object, e As KeyEventArgs) Handles dgv.KeyDown
            If VistaRejilla() Is Nothing Then Return
            VistaRejilla().LanzarKeyDown(e)
            If Not e.Handled AndAlso e.KeyCode = Keys.Space AndAlso TypeOf dgv.CurrentCell Is DataGridViewCheckBoxCell AndAlso CasillaEditable(dgv.CurrentCell) Then
                ConmutarCasilla(dgv.CurrentCell)
                e.Handled = True
            End If
        End Sub

        Private Sub dgv_DoubleClick(sender As Object, e As EventArgs) Handles dgv.DoubleClick
            ' Después de que el DataGridView acabe con el clic: el manejador puede cerrar el formulario.
            If VistaRejilla() IsNot Nothing Then BeginInvoke(New MethodInvoker(Sub() If VistaRejilla() IsNot Nothing Then VistaRejilla().LanzarDoubleClick(e)))
        End Sub

        Private Sub dgv_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgv.CellFormatting
            ' Celdas combinadas: un valor igual al de la fila de datos de encima no se repite.
            If VistaRejilla() Is Nothing OrElse Not VistaRejilla().OptionsView.AllowCellMerge OrElse e.RowIndex < 1 Then Return
            If HandleDeFila(e.RowIndex) < 0 OrElse HandleDeFila(e.RowIndex - 1) < 0 Then Return
            If TypeOf dgv.Rows(e.RowIndex).Cells(e.ColumnIndex) Is DataGridViewCheckBoxCell Then Return
            ' Merging here only blanks a value equal to the data row above. DevExpress draws the
            ' run as one merged cell instead.
            If Object.Equals(dgv.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Value, e.Value) Then
                e.Value = ""
                e.FormattingApplied = True
            End If
        End Sub

        Private Sub dgv_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgv.CellPainting
            If e.RowIndex <> -1 OrElse e.ColumnIndex < 0 OrElse VistaRejilla() Is Nothing Then Return
            Dim col As XtraGrid.Columns.GridColumn = DirectCast(dgv.Columns(e.ColumnIndex).Tag, XtraGrid.Columns.GridColumn)
            e.PaintBackground(e.ClipBounds, False)
            Dim info As New Views.Grid.ViewInfo.GridColumnInfoArgs With {
                .Caption = dgv.Columns(e.ColumnIndex).HeaderText,
                .CaptionRect = Rectangle.Inflate(e.CellBounds, -4, -2)}
            Dim aparencia As New Utils.AppearanceObject
            aparencia.Font = If(col.AppearanceHeader.FontAsignada, dgv.ColumnHeadersDefaultCellStyle.Font)
            Dim args As New Views.Grid.ColumnHeaderCustomDrawEventArgs(New Utils.Drawing.GraphicsCache(e.Graphics), col, e.CellBounds, aparencia, info)
            VistaRejilla().LanzarCustomDrawColumnHeader(args)
            If args.Handled Then e.Handled = True
        End Sub

    End Class

End Namespace

Namespace XtraGrid.Columns

    Public Class OptionsColumn
        Public Property AllowEdit As Boolean = True
    End Class

    ''' <summary>
    ''' Columna de una vista. Una columna nueva está oculta (VisibleIndex -1); Visible = True la
    ''' pone la última y VisibleIndex = n la coloca en esa posición entre las visibles.
    ''' </summary>
    Public Class GridColumn
        Friend mVista As Views.Grid.GridView
        Friend sFiltro As String = ""
        Private mnGrupo As Integer = -1
        Private mnIndicePendiente As Integer = -1

        Public Property FieldName As String = ""
        Public Property Caption As String = ""
        Public Property Width As Integer = 75
        Public Property ColumnEdit As XtraEditors.Repository.RepositoryItem
        Public Property Name As String = ""
        ''' <summary>
        ''' UnboundType is stored but never read in this stub: an unbound column has no values, and
        ''' its ColumnType is Object. In DevExpress, UnboundType sets the unbound column's data type
        ''' and lets it hold values.
        ''' </summary>
        Public Property UnboundType As Data.UnboundColumnType
        Public ReadOnly Property OptionsColumn As New OptionsColumn
        Public ReadOnly Property AppearanceHeader As New Utils.AppearanceObject

        Public ReadOnly Property View As Views.Grid.GridView
            Get
                Return mVista
            End Get
        End Property

        Public Property GroupIndex As Integer
            Get
                Return mnGrupo
            End Get
            Set(value As Integer)
                mnGrupo = value
                If mVista IsNot Nothing Then mVista.Invalidar(True)
            End Set
        End Property

        Public Property VisibleIndex As Integer
            Get
                If mVista Is Nothing Then Return mnIndicePendiente
                Return mVista.lstVisibles.IndexOf(Me)
            End Get
            Set(value As Integer)
                If mVista Is Nothing Then
                    mnIndicePendiente = value
                Else
                    mVista.ColocarVisible(Me, value)
                End If
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return VisibleIndex >= 0
            End Get
            Set(value As Boolean)
                If value = Visible Then Return
                VisibleIndex = If(value, Integer.MaxValue, -1)
            End Set
        End Property

        ''' <summary>Tipo de la columna de datos (Object si no está en la tabla).</summary>
        Public ReadOnly Property ColumnType As Type
            Get
                Dim tabla As DataTable = If(mVista Is Nothing, Nothing, mVista.Tabla)
                If tabla IsNot Nothing AndAlso tabla.Columns.Contains(FieldName) Then Return tabla.Columns(FieldName).DataType
                Return GetType(Object)
            End Get
        End Property

        Friend ReadOnly Property IndicePendiente As Integer
            Get
                Return mnIndicePendiente
            End Get
        End Property
    End Class

    Public Class GridColumnCollection
        Implements IEnumerable(Of GridColumn)

        Private ReadOnly mVista As Views.Grid.GridView
        Private ReadOnly lstColumnas As New List(Of GridColumn)

        Friend Sub New(ByVal vista As Views.Grid.GridView)
            mVista = vista
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return lstColumnas.Count
            End Get
        End Property

        ''' <summary>La columna de ese FieldName (o Name), o Nothing.</summary>
        Default Public ReadOnly Property Item(ByVal sCampo As String) As GridColumn
            Get
                For Each col As GridColumn In lstColumnas
                    If String.Equals(col.FieldName, sCampo, StringComparison.OrdinalIgnoreCase) Then Return col
                Next
                Return lstColumnas.FirstOrDefault(Function(c) c.Name <> "" AndAlso c.Name = sCampo)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal nIndice As Integer) As GridColumn
            Get
                Return lstColumnas(nIndice)
            End Get
        End Property

        Public Sub Add(ByVal col As GridColumn)
            If lstColumnas.Contains(col) Then Return
            lstColumnas.Add(col)
            col.mVista = mVista
            If col.IndicePendiente >= 0 Then mVista.ColocarVisible(col, col.IndicePendiente)
            mVista.Invalidar(True)
        End Sub

        Public Function AddField(ByVal sCampo As String) As GridColumn
            Dim col As New GridColumn With {.FieldName = sCampo, .Caption = sCampo}
            Add(col)
            Return col
        End Function

        Public Sub Clear()
            For Each col As GridColumn In lstColumnas
                col.mVista = Nothing
            Next
            lstColumnas.Clear()
            mVista.lstVisibles.Clear()
            mVista.Invalidar(True)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of GridColumn) Implements IEnumerable(Of GridColumn).GetEnumerator
            Return lstColumnas.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace

Namespace XtraGrid.Views.Base

    Public Class CellValueChangedEventArgs
        Inherits EventArgs

        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Column As XtraGrid.Columns.GridColumn
        Public ReadOnly Property Value As Object

        Public Sub New(ByVal rowHandle As Integer, ByVal column As XtraGrid.Columns.GridColumn, ByVal value As Object)
            Me.RowHandle = rowHandle
            Me.Column = column
            Me.Value = value
        End Sub
    End Class

    Public Delegate Sub CellValueChangedEventHandler(ByVal sender As Object, ByVal e As CellValueChangedEventArgs)

    Public Class BaseView
        Implements System.ComponentModel.ISupportInitialize

        Friend mGrid As GridControl

        Public Property Name As String = ""
        ''' <summary>
        ''' BorderStyle is stored but not applied; the DataGridView keeps its own fixed
        ''' BorderStyle.None.
        ''' </summary>
        Public Property BorderStyle As XtraEditors.Controls.BorderStyles

        Public Event DoubleClick As EventHandler
        Public Event KeyDown As KeyEventHandler

        ''' <summary>La rejilla que muestra la vista.</summary>
        Public Property GridControl As GridControl
            Get
                Return mGrid
            End Get
            Set(value As GridControl)
                mGrid = value
                If value IsNot Nothing AndAlso value.MainView Is Nothing Then value.MainView = Me
            End Set
        End Property

        Friend Sub LanzarDoubleClick(ByVal e As EventArgs)
            RaiseEvent DoubleClick(Me, e)
        End Sub

        Friend Sub LanzarKeyDown(ByVal e As KeyEventArgs)
            RaiseEvent KeyDown(Me, e)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace XtraGrid.Views.Grid

    Public Enum DrawFocusRectStyle
        None
        CellFocus
        RowFocus
        RowFullFocus
    End Enum

    Public MustInherit Class OpcionesVista
        Friend objVista As GridView

        Protected Sub Cambiadas()
            If objVista IsNot Nothing Then objVista.Invalidar(False)
        End Sub
    End Class

    Public Class GridOptionsBehavior
        Inherits OpcionesVista
        Private mbEditable As Boolean = True

        Public Property Editable As Boolean
            Get
                Return mbEditable
            End Get
            Set(value As Boolean)
                mbEditable = value
                Cambiadas()
            End Set
        End Property
    End Class

    Public Class GridOptionsView
        Inherits OpcionesVista
        Private mbFilaFiltro As Boolean
        Private mbCombinar As Boolean

        ''' <summary>
        ''' ShowGroupPanel is stored but has no effect; this stub draws no group panel, unlike
        ''' DevExpress, where it toggles the panel above the column headers.
        ''' </summary>
        Public Property ShowGroupPanel As Boolean = True

        ''' <summary>Fila de filtros bajo las cabeceras: lo escrito en cada celda filtra su columna.</summary>
        Public Property ShowAutoFilterRow As Boolean
            Get
                Return mbFilaFiltro
            End Get
            Set(value As Boolean)
                mbFilaFiltro = value
                Cambiadas()
            End Set
        End Property

        ''' <summary>Las celdas iguales seguidas de una columna se ven como una sola.</summary>
        Public Property AllowCellMerge As Boolean
            Get
                Return mbCombinar
            End Get
            Set(value As Boolean)
                mbCombinar = value
                Cambiadas()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' These find options are stored but never read: no find panel is shown, and FindFilterText
    ''' filters at once, with a plain case-insensitive substring match, whatever FindMode or
    ''' FindDelay say.
    ''' </summary>
    Public Class GridOptionsFind
        Inherits OpcionesVista
        Public Property AllowFindPanel As Boolean = True
        Public Property FindMode As XtraEditors.FindMode
        Public Property FindNullPrompt As String = ""
        Public Property SearchInPreview As Boolean
        Public Property FindDelay As Integer = 1000
    End Class

    Public Class GridOptionsSelection
        Inherits OpcionesVista
        ''' <summary>
        ''' MultiSelect is ignored; the DataGridView is fixed to single full-row selection, while in
        ''' DevExpress this option lets several rows be selected.
        ''' </summary>
        Public Property MultiSelect As Boolean
        Public Property EnableAppearanceFocusedCell As Boolean = True
    End Class

    Public Class ColumnHeaderCustomDrawEventArgs
        Inherits EventArgs

        Public ReadOnly Property Cache As Utils.Drawing.GraphicsCache
        Public ReadOnly Property Column As XtraGrid.Columns.GridColumn
        Public ReadOnly Property Bounds As Rectangle
        Public ReadOnly Property Appearance As Utils.AppearanceObject
        Public ReadOnly Property Info As ViewInfo.GridColumnInfoArgs
        Public Property Handled As Boolean

        Public Sub New(ByVal cache As Utils.Drawing.GraphicsCache, ByVal column As XtraGrid.Columns.GridColumn, ByVal bounds As Rectangle,
                       ByVal appearance As Utils.AppearanceObject, ByVal info As ViewInfo.GridColumnInfoArgs)
            Me.Cache = cache
            Me.Column = column
            Me.Bounds = bounds
            Me.Appearance = appearance
            Me.Info = info
        End Sub

        Public ReadOnly Property Graphics As Graphics
            Get
                Return Cache.Graphics
            End Get
        End Property
    End Class

    Public Delegate Sub ColumnHeaderCustomDrawEventHandler(ByVal sender As Object, ByVal e As ColumnHeaderCustomDrawEventArgs)

    ''' <summary>
    ''' Vista de rejilla: columnas, opciones y las filas de su tabla que pasan los filtros, en
    ''' orden de grupo. Los handles 0..RowCount-1 son esas filas; fuera de rango no hay valor.
    ''' </summary>
    Public Class GridView
        Inherits Base.BaseView

        Friend ReadOnly lstVisibles As New List(Of XtraGrid.Columns.GridColumn)
        Private mTabla As DataTable
        Private lstFilas As New List(Of DataRow)
        Private bSucio As Boolean = True
        Private mnFoco As Integer = 0
        Private msFiltroActivo As String = ""
        Private msBuscar As String = ""

        Public ReadOnly Property Columns As XtraGrid.Columns.GridColumnCollection
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior With {.objVista = Me}
        Public ReadOnly Property OptionsView As New GridOptionsView With {.objVista = Me}
        Public ReadOnly Property OptionsFind As New GridOptionsFind With {.objVista = Me}
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection With {.objVista = Me}
        ''' <summary>
        ''' FocusRectStyle is stored but not applied to the drawing.
        ''' </summary>
        Public Property FocusRectStyle As DrawFocusRectStyle

        ''' <summary>
        ''' CellValueChanging is raised once per committed cell edit or check box toggle here.
        ''' DevExpress raises it as the in-place editor's value changes, before the edit is
        ''' committed.
        ''' </summary>
        Public Event CellValueChanging As Base.CellValueChangedEventHandler
        Public Event CellValueChanged As Base.CellValueChangedEventHandler
        Public Event CustomDrawColumnHeader As ColumnHeaderCustomDrawEventHandler

        Public Sub New()
            Columns = New XtraGrid.Columns.GridColumnCollection(Me)
        End Sub

        Friend ReadOnly Property Tabla As DataTable
            Get
                Return mTabla
            End Get
        End Property

        ''' <summary>Enlaza la vista a los datos (lo hacen GridControl.DataSource y el desplegable).</summary>
        Friend Sub EstablecerOrigen(ByVal oOrigen As Object)
            Dim tabla As DataTable = XtraGrid.GridControl.TablaDe(oOrigen)
            If mTabla IsNot tabla Then
                If mTabla IsNot Nothing Then
                    RemoveHandler mTabla.RowChanged, AddressOf Tabla_Cambiada
                    RemoveHandler mTabla.RowDeleted, AddressOf Tabla_Cambiada
                    RemoveHandler mTabla.TableCleared, AddressOf Tabla_Vaciada
                    RemoveHandler mTabla.Columns.CollectionChanged, AddressOf Tabla_Columnas
                End If
                mTabla = tabla
                If mTabla IsNot Nothing Then
                    AddHandler mTabla.RowChanged, AddressOf Tabla_Cambiada
                    AddHandler mTabla.RowDeleted, AddressOf Tabla_Cambiada
                    AddHandler mTabla.TableCleared, AddressOf Tabla_Vaciada
                    AddHandler mTabla.Columns.CollectionChanged, AddressOf Tabla_Columnas
                End If
            End If
            ' Sin columnas diseñadas se muestran todas las de la tabla.
            If Columns.Count = 0 AndAlso mTabla IsNot Nothing Then
                For Each dc As DataColumn In mTabla.Columns
                    Dim col As XtraGrid.Columns.GridColumn = Columns.AddField(dc.ColumnName)
                    col.Visible = True
                Next
            End If
            mnFoco = 0
            Invalidar(True)
        End Sub

        Private Sub Tabla_Cambiada(sender As Object, e As DataRowChangeEventArgs)
            Invalidar(True)
        End Sub

        Private Sub Tabla_Vaciada(sender As Object, e As DataTableClearEventArgs)
            Invalidar(True)
        End Sub

        Private Sub Tabla_Columnas(sender As Object, e As System.ComponentModel.CollectionChangeEventArgs)
            Invalidar(True)
        End Sub

        Friend Sub Invalidar(ByVal bDatos As Boolean)
            If bDatos Then bSucio = True
            If mGrid IsNot Nothing Then mGrid.ProgramarRefresco()
        End Sub

        Friend Sub ColocarVisible(ByVal col As XtraGrid.Columns.GridColumn, ByVal nIndice As Integer)
            lstVisibles.Remove(col)
            If nIndice >= 0 Then lstVisibles.Insert(Math.Min(nIndice, lstVisibles.Count), col)
            Invalidar(True)
        End Sub

        Friend Function ColumnasAgrupadas() As List(Of XtraGrid.Columns.GridColumn)
            Return Columns.Where(Function(c) c.GroupIndex >= 0).OrderBy(Function(c) c.GroupIndex).ToList()
        End Function

        ''' <summary>Columnas visibles en orden, sin las agrupadas (su valor va en la fila de grupo).</summary>
        Friend Function ColumnasMostradas() As List(Of XtraGrid.Columns.GridColumn)
            Return lstVisibles.Where(Function(c) c.GroupIndex < 0).ToList()
        End Function

        ''' <summary>Recalcula las filas visibles: filtro activo, filtros de columna, búsqueda y grupos.</summary>
        Private Sub CalcularFilas()
            If Not bSucio Then Return
            bSucio = False
            lstFilas = New List(Of DataRow)
            If mTabla Is Nothing Then Return

            Dim hsFiltro As HashSet(Of DataRow) = Nothing
            If Trim(msFiltroActivo) <> "" Then
                Try
                    ' The filter string is evaluated with DataView.RowFilter syntax, and a string
                    ' that fails to parse or evaluate is silently dropped so that every row
                    ' passes. DevExpress instead parses ActiveFilterString as its own criteria
                    ' language.
                    Dim dvFiltro As New DataView(mTabla, msFiltroActivo, "", DataViewRowState.CurrentRows)
                    hsFiltro = New HashSet(Of DataRow)(dvFiltro.Cast(Of DataRowView).Select(Function(r) r.Row))
                Catch ex As Exception
                    hsFiltro = Nothing
                End Try
            End If
            Dim lstConFiltro As List(Of XtraGrid.Columns.GridColumn) = Columns.Where(Function(c) c.sFiltro <> "" AndAlso mTabla.Columns.Contains(c.FieldName)).ToList()
            Dim lstBuscar As List(Of XtraGrid.Columns.GridColumn) = lstVisibles.Where(Function(c) mTabla.Columns.Contains(c.FieldName)).ToList()

            For Each fila As DataRow In mTabla.Rows
                If fila.RowState = DataRowState.Deleted OrElse fila.RowState = DataRowState.Detached Then Continue For
                If hsFiltro IsNot Nothing AndAlso Not hsFiltro.Contains(fila) Then Continue For
                If lstConFiltro.Any(Function(c) Not Contiene(fila(c.FieldName), c.sFiltro)) Then Continue For
                If msBuscar <> "" AndAlso Not lstBuscar.Any(Function(c) Contiene(fila(c.FieldName), msBuscar)) Then Continue For
                lstFilas.Add(fila)
            Next

            Dim lstGrupo As List(Of XtraGrid.Columns.GridColumn) = ColumnasAgrupadas().Where(Function(c) mTabla.Columns.Contains(c.FieldName)).ToList()
            If lstGrupo.Count > 0 Then
                Dim lstOrdenadas As IOrderedEnumerable(Of DataRow) = lstFilas.OrderBy(Function(f) f(lstGrupo(0).FieldName), New ComparadorValores)
                For i As Integer = 1 To lstGrupo.Count - 1
                    Dim sCampo As String = lstGrupo(i).FieldName
                    lstOrdenadas = lstOrdenadas.ThenBy(Function(f) f(sCampo), New ComparadorValores)
                Next
                lstFilas = lstOrdenadas.ToList()
            End If
        End Sub

        Private Shared Function Contiene(ByVal oValor As Object, ByVal sTexto As String) As Boolean
            If oValor Is Nothing OrElse IsDBNull(oValor) Then Return False
            Return Convert.ToString(oValor).IndexOf(sTexto, StringComparison.CurrentCultureIgnoreCase) >= 0
        End Function

        Private Class ComparadorValores
            Implements IComparer(Of Object)

            Public Function Compare(x As Object, y As Object) As Integer Implements IComparer(Of Object).Compare
                Dim bNuloX As Boolean = x Is Nothing OrElse IsDBNull(x)
                Dim bNuloY As Boolean = y Is Nothing OrElse IsDBNull(y)
                If bNuloX OrElse bNuloY Then Return If(bNuloX, 0, 1) - If(bNuloY, 0, 1)
                If TypeOf x Is String Then Return String.Compare(CStr(x), Convert.ToString(y), StringComparison.CurrentCultureIgnoreCase)
                Return System.Collections.Comparer.Default.Compare(x, y)
            End Function
        End Class

        Friend Function FilaDatos(ByVal h As Integer) As DataRow
            CalcularFilas()
            If h < 0 OrElse h >= lstFilas.Count Then Return Nothing
            Return lstFilas(h)
        End Function

        ''' <summary>Filas de datos visibles (tras filtros y búsqueda).</summary>
        Public ReadOnly Property RowCount As Integer
            Get
                CalcularFilas()
                Return lstFilas.Count
            End Get
        End Property

        ''' <summary>Valor de la celda; Nothing fuera de las filas o si la tabla no tiene ese campo.</summary>
        Public Function GetRowCellValue(ByVal h As Integer, ByVal sCampo As String) As Object
            Dim fila As DataRow = FilaDatos(h)
            If fila Is Nothing OrElse sCampo Is Nothing OrElse Not mTabla.Columns.Contains(sCampo) Then Return Nothing
            Return fila(sCampo)
        End Function

        Public Function GetFocusedRowCellValue(ByVal sCampo As String) As Object
            Return GetRowCellValue(FocusedRowHandle, sCampo)
        End Function

        ''' <summary>Guarda el valor en la fila y avisa con CellValueChanged.</summary>
        Public Sub SetRowCellValue(ByVal h As Integer, ByVal sCampo As String, ByVal oValor As Object)
            Dim fila As DataRow = FilaDatos(h)
            If fila Is Nothing OrElse Not mTabla.Columns.Contains(sCampo) Then Return
            fila(sCampo) = If(oValor, DBNull.Value)
            RaiseEvent CellValueChanged(Me, New Base.CellValueChangedEventArgs(h, Columns(sCampo), oValor))
        End Sub

        Friend Sub AvisarCambiando(ByVal h As Integer, ByVal col As XtraGrid.Columns.GridColumn, ByVal oValor As Object)
            RaiseEvent CellValueChanging(Me, New Base.CellValueChangedEventArgs(h, col, oValor))
        End Sub

        Friend Sub LanzarCustomDrawColumnHeader(ByVal e As ColumnHeaderCustomDrawEventArgs)
            RaiseEvent CustomDrawColumnHeader(Me, e)
        End Sub

        ''' <summary>Fila enfocada: un handle de datos, negativo en una fila de grupo.</summary>
        Public Property FocusedRowHandle As Integer
            Get
                Dim n As Integer = RowCount
                If n = 0 Then Return Integer.MinValue
                If mnFoco >= n Then Return n - 1
                Return mnFoco
            End Get
            Set(value As Integer)
                mnFoco = value
                If mGrid IsNot Nothing Then mGrid.SeleccionarFila(value)
            End Set
        End Property

        Friend Sub FocoDesdeRejilla(ByVal h As Integer)
            mnFoco = h
        End Sub

        ''' <summary>Filtro con la sintaxis de DataView.RowFilter ("[Campo] = 'x'"); "" lo quita.</summary>
        Public Property ActiveFilterString As String
            Get
                Return msFiltroActivo
            End Get
            Set(value As String)
                msFiltroActivo = If(value, "")
                Invalidar(True)
            End Set
        End Property

        Public Sub ClearColumnsFilter()
            For Each col As XtraGrid.Columns.GridColumn In Columns
                col.sFiltro = ""
            Next
            Invalidar(True)
        End Sub

        ''' <summary>Texto a buscar: quedan las filas que lo contienen en alguna columna visible.</summary>
        Public Property FindFilterText As String
            Get
                Return msBuscar
            End Get
            Set(value As String)
                msBuscar = If(value, "")
                Invalidar(True)
            End Set
        End Property

        Public Sub RefreshData()
            Invalidar(True)
        End Sub

        ''' <summary>Guarda orden, ancho y visibilidad de cada columna.</summary>
        Public Sub SaveLayoutToXml(ByVal sRuta As String)
            ' Only FieldName, VisibleIndex, Width and Visible are written, under a Rejilla/Columna
            ' layout of this stub. DevExpress layout files also keep sorting, grouping, filters
            ' and view options in a different XML structure, so files from one are not read
            ' correctly by the other.
            Dim docXml As New System.Xml.XmlDocument
            Dim nodoRaiz As System.Xml.XmlElement = docXml.CreateElement("Rejilla")
            docXml.AppendChild(nodoRaiz)
            For Each col As XtraGrid.Columns.GridColumn In Columns
                Dim nodo As System.Xml.XmlElement = docXml.CreateElement("Columna")
                nodo.SetAttribute("FieldName", col.FieldName)
                nodo.SetAttribute("VisibleIndex", col.VisibleIndex.ToString())
                nodo.SetAttribute("Width", col.Width.ToString())
                nodo.SetAttribute("Visible", col.Visible.ToString())
                nodoRaiz.AppendChild(nodo)
            Next
            docXml.Save(sRuta)
        End Sub

        Public Sub RestoreLayoutFromXml(ByVal sRuta As String)
            Dim docXml As New System.Xml.XmlDocument
            docXml.Load(sRuta)
            Dim lstOrden As New List(Of KeyValuePair(Of Integer, XtraGrid.Columns.GridColumn))
            For Each nodo As System.Xml.XmlElement In docXml.DocumentElement.SelectNodes("Columna")
                Dim col As XtraGrid.Columns.GridColumn = Columns(nodo.GetAttribute("FieldName"))
                If col Is Nothing Then Continue For
                col.Width = CInt(nodo.GetAttribute("Width"))
                Dim nIndice As Integer = CInt(nodo.GetAttribute("VisibleIndex"))
                If CBool(nodo.GetAttribute("Visible")) AndAlso nIndice >= 0 Then lstOrden.Add(New KeyValuePair(Of Integer, XtraGrid.Columns.GridColumn)(nIndice, col))
            Next
            lstVisibles.Clear()
            lstVisibles.AddRange(lstOrden.OrderBy(Function(p) p.Key).Select(Function(p) p.Value))
            Invalidar(True)
        End Sub

        ''' <summary>Ancho de cada columna visible a su título y contenido.</summary>
        Public Sub BestFitColumns()
            Dim fuente As Font = If(mGrid IsNot Nothing, mGrid.Rejilla.Font, Control.DefaultFont)
            For Each col As XtraGrid.Columns.GridColumn In lstVisibles.ToList()
                Dim nAncho As Integer = TextRenderer.MeasureText(col.Caption, fuente).Width
                For h As Integer = 0 To Math.Min(RowCount, 500) - 1
                    nAncho = Math.Max(nAncho, TextRenderer.MeasureText(Convert.ToString(GetRowCellValue(h, col.FieldName)), fuente).Width)
                Next
                col.Width = nAncho + 16
            Next
        End Sub
    End Class

End Namespace

Namespace XtraGrid.Views.Grid.ViewInfo

    ''' <summary>Lo que se pinta en una cabecera de columna.</summary>
    Public Class GridColumnInfoArgs
        Inherits Utils.Drawing.ObjectInfoArgs

        Public Property Caption As String = ""
        Public Property CaptionRect As Rectangle
        Public ReadOnly Property InnerElements As New List(Of Utils.Drawing.DrawElementInfo)
    End Class

End Namespace

Namespace XtraGrid.Views.BandedGrid

    Public Class GridBand
        Public Property Name As String = ""
        Public Property Caption As String = ""
        Public Property VisibleIndex As Integer
    End Class

    ''' <summary>Vista por bandas: una rejilla con los títulos de sus bandas encima de las cabeceras.</summary>
    Public Class BandedGridView
        Inherits Grid.GridView

        Public ReadOnly Property Bands As New Utils.ColeccionAvisada(Of GridBand)
    End Class

End Namespace
