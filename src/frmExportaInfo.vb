' Lists the stored reports in a check-mark grid and exports each checked report as an .axs file
' into a folder the user picks. The form load builds the grid from the informesNew query and
' attaches the check-mark selection. The Exportar nav element then runs ExportarInfo, which asks
' for a save location, keeps only its folder and exports each checked row.
Imports Funciones
Imports DevExpress.XtraGrid
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Data
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.Utils

Public Class frmExportaInfo
    ''' <summary>
    ''' Created in CargaInfos only after the grid has been bound, so the check marks apply to the
    ''' report rows.
    ''' </summary>
    Dim GridCheckGroup As GridCheckMarksSelection

    Private Sub frmExportaInfo_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        objFunciones.InicializaForm(Me, "")
        CargaInfos()
    End Sub

    Private Sub ExportarInfo()
        Dim odlgSavefile As New SaveFileDialog
        Dim strName As String
        Dim sRuta As String

        ' The focused report's name is offered as the default file name, but the export uses only
        ' the chosen folder.
        strName = BandedGridView1.GetFocusedRowCellValue("sNombreReport")
        odlgSavefile.Filter = "axs Informes (*.axs)|*.axs" & "|" & "Exportación de informes (*.axs)|*.axs"
        ' FilterIndex is 1-based, so the second filter entry is preselected.
        odlgSavefile.FilterIndex = 2
        odlgSavefile.RestoreDirectory = True
        odlgSavefile.FileName = strName

        Dim llen As Integer
        Dim i As Integer

        ' On Cancel nothing is exported and the form stays open.
        If odlgSavefile.ShowDialog() = DialogResult.OK Then
            strName = odlgSavefile.FileName
            If strName <> "" Then

                llen = Len(strName)

                ' Scan backwards for the last "\" or "/" so sRuta keeps only the folder, trailing
                ' backslash included: "C:\Exp\x.axs" gives "C:\Exp\". The typed file name itself
                ' is not used for output.
                For i = llen To 0 Step -1
                    If i > 0 Then
                        sRuta = Mid(strName, i, 1)
                        If sRuta = "\" Or sRuta = "/" Then
                            sRuta = Mid(strName, 1, i)
                            Exit For
                        End If
                    Else
                        Exit For
                    End If
                Next
            End If

            ' Recorrer el grid para exportar todas las carpetas
            Dim lFilas As Integer = BandedGridView1.RowCount
            ' Row handles 0 to RowCount - 1 cover the rows currently in the view, checked or not.
            For x = 0 To lFilas - 1
                If BandedGridView1.GetRowCellValue(x, "bolSelected") = True Then
                    strName = BandedGridView1.GetRowCellValue(x, "sNombreReport")
                    ' Example: report "Ventas/Mes" with folder "C:\Exp\" is written to
                    ' "C:\Exp\Ventas Mes.axs".
                    Exportar(strName, sRuta & Replace(strName, "/", " ") & ".axs") 'Anti fallo por barra en el nombre del fichero sino dara error.
                End If
            Next x
            ' The success message and the close happen even when no row was checked.
            objMsgBoxVoz.Show("La exportación se ha hecho correctamente.", False, False, False, "", "")
            Me.Close()
        End If
    End Sub
    Private Sub CargaInfos()
        Dim strSql As String
        Dim sDatosGrid As DiseñoGrid = New DiseñoGrid
        strSql = "SELECT sNombreReport,sDescripcion, sGrupo FROM informesNew ORDER BY sNombreReport ASC"

        ' Each entry gives a column caption, the query field it shows, a width and a kind.
        sDatosGrid.sDatosGridView = {{"Nombre", "sNombreReport", "300", "Texto"}, {"Descripción", "sDescripcion", "350", "Texto"}, {"Grupo", "sGrupo", "180", "Texto"}}

        GridControl.DataSource = objDesignerGridBand.CrearColumnasGrid(Me.GridControl, BandedGridView1, "Informes", sDatosGrid.sDatosGridView, "Informes y Listados", "InformesNew", strSql, True, False, False, False, False, Nothing)

        ' Activar checkbox
        GridCheckGroup = New GridCheckMarksSelection(BandedGridView1)
    End Sub
    Private Sub nbExportar_ElementClick(sender As Object, e As DevExpress.XtraBars.Navigation.NavElementEventArgs) Handles nbExportar.ElementClick
        ExportarInfo()
    End Sub

    Private Sub frmExportaInfo_Closed(sender As Object, e As System.EventArgs) Handles MyBase.Closed
        ' Releases the form's resources once the window has closed.
        objFunciones.DisposeAll(Me)
        Me.Dispose()
    End Sub
End Class
