' Lists the reports stored in the informesNew table in a check-mark grid and deletes the checked
' ones. Loading the form builds the grid through CargaInfos. The Eliminar navigation button runs
' Eliminar, which asks for confirmation, issues one DELETE per checked row by report name, and
' then calls CargaInfos again so the grid shows what remains.
Imports DevExpress.XtraEditors
Imports Funciones
Public Class frmEliminarInformes

    Dim GridCheckGroup As GridCheckMarksSelection

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmEliminarInformes_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        objFunciones.InicializaForm(Me, "")
        CargaInfos()
    End Sub

    Private Sub Eliminar()

        Dim sSqlBorrar As String

        ' Pregunta de confirmación
        Dim resultado As MsgBoxResult = objMsgBoxVoz.Show("¿Desea Eliminar los Informes Seleccionados?", False, True, False, "", "")

        ' Si hace click en el botón "No" de la pregunta, detenemos antes el proceso de eliminación
        If resultado = MsgBoxResult.No Then
            ' Only a "No" answer stops here; any other result goes on to delete.
            Return
        End If

        ' Eliminamos los informes seleccionados en el informesNew
        Dim i As Integer

        For i = 0 To BandedGridView1.RowCount
            If BandedGridView1.GetRowCellValue(i, "bolSelected") = True Then
                ' Doubling single quotes keeps a name such as O'Brien inside the SQL literal,
                ' giving 'O''Brien'.
                sSqlBorrar = "DELETE FROM informesNew WHERE sNombreReport='" & Replace(CStr(BandedGridView1.GetRowCellValue(i, "sNombreReport")), "'", "''") & "'"
                objFunciones.ExecuteSql(sSqlBorrar, False, Nothing)
            End If
        Next

        ' Recargamos el grid
        CargaInfos()

    End Sub


    Private Sub CargaInfos()

        Dim sSelect As String
        Dim objDiseñoGrid As New DiseñoGrid


        sSelect = "SELECT sNombreReport,sDescripcion, sGrupo FROM informesNew ORDER BY sNombreReport ASC"

        ' Each entry gives the header, field, width and type, and its field must match a column in
        ' sSelect.
        objDiseñoGrid.sDatosGridView = {
         {"Nombre", "sNombreReport", "300", "Texto"},
         {"Descripción", "sDescripcion", "350", "Texto"},
         {"Grupo", "sGrupo", "180", "Texto"}
         }

        ' Recargamos el grid
        GridControl.DataSource = objDesignerGridBand.CrearColumnasGrid(GridControl, BandedGridView1, "Informes", objDiseñoGrid.sDatosGridView, "Informes y Listados", "InformesNew", sSelect, True, False, False, False, False, Nothing)
        ' Rebuilt on every load, so check marks start empty after each reload.
        GridCheckGroup = New GridCheckMarksSelection(BandedGridView1)


    End Sub

    Private Sub nbEliminar_ElementClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.Navigation.NavElementEventArgs) Handles nbEliminar.ElementClick
        Eliminar()
    End Sub

    Private Sub frmEliminarInformes_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        objFunciones.DisposeAll(Me)
        Me.Dispose()
    End Sub

End Class
