Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

''' <summary>
''' Añade a la vista una columna de marcas "bolSelected" (casilla editable) respaldada por una
''' columna Boolean de la tabla enlazada; los formularios leen GetRowCellValue(i, "bolSelected").
''' </summary>
Public Class GridCheckMarksSelection

    Public Const sCampoSeleccion As String = "bolSelected"
    Private mVista As GridView

    Public Sub New(ByVal vista As GridView)
        mVista = vista

        Dim dtDatos As DataTable = TablaEnlazada(vista)
        If dtDatos IsNot Nothing Then
            If Not dtDatos.Columns.Contains(sCampoSeleccion) Then
                dtDatos.Columns.Add(sCampoSeleccion, GetType(Boolean)).DefaultValue = False
            End If
            For Each drFila As DataRow In dtDatos.Rows
                If drFila.RowState <> DataRowState.Deleted AndAlso IsDBNull(drFila(sCampoSeleccion)) Then drFila(sCampoSeleccion) = False
            Next
        End If

        Dim colMarca As GridColumn = vista.Columns(sCampoSeleccion)
        If colMarca Is Nothing Then
            colMarca = New GridColumn
            colMarca.FieldName = sCampoSeleccion
            colMarca.Caption = " "
            colMarca.Width = 40
            colMarca.ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
            vista.Columns.Add(colMarca)
        End If
        colMarca.OptionsColumn.AllowEdit = True
        colMarca.Visible = True
        colMarca.VisibleIndex = 0

        ' La vista tiene que ser editable para marcar; las demás columnas siguen sin permitirlo.
        vista.OptionsBehavior.Editable = True
        vista.RefreshData()
    End Sub

    Private Shared Function TablaEnlazada(ByVal vista As GridView) As DataTable
        If vista.GridControl Is Nothing Then Return Nothing
        Dim oOrigen As Object = vista.GridControl.DataSource
        If TypeOf oOrigen Is DataTable Then Return DirectCast(oOrigen, DataTable)
        If TypeOf oOrigen Is DataView Then Return DirectCast(oOrigen, DataView).Table
        If TypeOf oOrigen Is DataSet AndAlso DirectCast(oOrigen, DataSet).Tables.Count > 0 Then Return DirectCast(oOrigen, DataSet).Tables(0)
        Return Nothing
    End Function

End Class
