Imports DevExpress.Utils
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports Funciones.clsFunciones
Imports System.Globalization.CultureInfo
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports Funciones
''' <summary>
''' Shows the report records of the InformesNew table in a banded grid grouped by sGrupo, with a
''' search box bound to the grid. The description and the "No Mostrar" flag can be edited in place,
''' and each change is written back to InformesNew as soon as the cell value changes.
''' Double-clicking a row stores that report's name in sNomInforme and closes the form, so the
''' caller can read the chosen report once the form is gone. Headers of editable columns are painted
''' by hand so they stand out.
''' </summary>
Public Class frmAbrirInfor
    Private objBuscar As clsBuscarGridSearchControl = New clsBuscarGridSearchControl
    Public Sub New()
        InitializeComponent()

        ' Cleared before the grid loads, so a caller that reads it after closing gets an empty
        ' name unless a row was chosen.
        sNomInforme = ""
        CargaInfos()
    End Sub
    Private Sub BandedGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BandedGridView1.DoubleClick
        sNomInforme = BandedGridView1.GetFocusedRowCellValue("sNombreReport")
        ' An empty report name leaves the form open, so the caller never receives a blank choice.
        If sNomInforme <> "" Then
            Me.Close()
        End If

    End Sub

    Private Sub CargaInfos()
        Dim sSql As String
        Dim Cfg As DiseñoGrid

        Cfg = Nothing

        sSql = "SELECT * FROM InformesNew ORDER BY sGrupo, sNombreReport"

        ' Each entry holds the caption, field name, width and editor kind, in that order. The
        ' field names must match InformesNew columns, because later code looks up columns by these
        ' names.
        Cfg.sDatosGridView = New String(,) {{"Nombre", "sNombreReport", "300", "Texto"}, {"Descripción", "sDescripcion", "360", "Texto"}, {"Grupo", "sGrupo", "250", "Texto"}, {"No Mostrar", "bNoVerPrecios", "100", "CheckBox"}}
        GridControl.DataSource = objDesignerGridBand.CrearColumnasGrid(GridControl, BandedGridView1, "Informes", Cfg.sDatosGridView, "Listado de Informes", "InformesNew", sSql, True, False, False, False, False, Nothing)

        'Agrupo GRID
        objFunciones.CrearGrupoGRID(GridControl, BandedGridView1, "sGrupo", False, 1)

        ' Editing is switched on here for the description and flag columns; CellValueChanged saves
        ' every accepted edit straight to the table.
        BandedGridView1.OptionsBehavior.Editable = True
        BandedGridView1.Columns("bNoVerPrecios").OptionsColumn.AllowEdit = True
        BandedGridView1.Columns("sDescripcion").OptionsColumn.AllowEdit = True

    End Sub

    Private Sub frmAbrirInfor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Links the search control to this grid and view, so typing in scBuscar filters the listed
        ' reports.
        objBuscar.VincularControlBuscar(Me.GridControl, Me.BandedGridView1, Name, Me.scBuscar, False)
        objFunciones.InicializaForm(Me, "")
        scBuscar.Focus()
    End Sub
    Private Sub BandedGridView1_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles BandedGridView1.CellValueChanged
        Dim sSql As String
        ' The UPDATE is built from the column type. Text and dates are quoted after passing
        ' through CaracterNoValido. Booleans go through CLng, which gives -1 for True and 0 for
        ' False. The row is matched on sNombreReport, with single quotes doubled.
        Select Case e.Column.ColumnType
            Case System.Type.GetType("System.String"), System.Type.GetType("System.DateTime")
                sSql = "UPDATE InformesNew " & _
                        "SET " & e.Column.FieldName & "='" & objFunciones.CaracterNoValido(e.Value) & "' " & _
                        "WHERE sNombreReport='" & Convert.ToString(BandedGridView1.GetRowCellValue(e.RowHandle, "sNombreReport")).Replace("'", "''") & "'"
            Case System.Type.GetType("System.Boolean")
                sSql = "UPDATE InformesNew " & _
                       "SET " & e.Column.FieldName & "=" & CLng(e.Value) & " " & _
                       "WHERE sNombreReport='" & Convert.ToString(BandedGridView1.GetRowCellValue(e.RowHandle, "sNombreReport")).Replace("'", "''") & "'"
        End Select
        objFunciones.ExecuteSql(sSql, False, Nothing)
    End Sub

    Private Sub BandedGridView1_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles BandedGridView1.CellValueChanging
        Select Case e.Column.ColumnType
            Case System.Type.GetType("System.Boolean")
                ' Pressing Enter while a checkbox changes commits the toggle at once, so
                ' CellValueChanged fires and saves it without leaving the cell.
                System.Windows.Forms.SendKeys.Send("{ENTER}")
        End Select
    End Sub
    Private Sub BandedGridView1_CustomDrawColumnHeader(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles BandedGridView1.CustomDrawColumnHeader
        If e.Column Is Nothing Then Exit Sub

        ' Editable columns in an editable view get a gold border and a vertical gradient. Setting
        ' e.Handled stops the default header drawing, and all other headers are reset to
        ' transparent.
        If e.Column.OptionsColumn.AllowEdit And BandedGridView1.OptionsBehavior.Editable Then
            e.Column.AppearanceHeader.GradientMode = LinearGradientMode.Vertical
            Dim bounds As Rectangle = e.Bounds
            ControlPaint.DrawBorder(e.Graphics, e.Bounds, Color.Gold, ButtonBorderStyle.Solid)
            Dim backBrush As Brush = e.Cache.GetGradientBrush(bounds, e.Column.AppearanceHeader.BackColor, e.Column.AppearanceHeader.BackColor2, e.Column.AppearanceHeader.GradientMode)
            ' Shrinks the fill area by one pixel on each side, so the gradient does not paint over
            ' the gold border.
            bounds.Inflate(-1, -1)
            e.Graphics.FillRectangle(backBrush, bounds)
            e.Appearance.DrawString(e.Cache, e.Info.Caption, e.Info.CaptionRect)
            ' Default drawing is suppressed, so inner elements such as sort or filter glyphs must
            ' be drawn here, each by its own painter.
            For Each info As DevExpress.Utils.Drawing.DrawElementInfo In e.Info.InnerElements
                If info.Visible Then
                    DevExpress.Utils.Drawing.ObjectPainter.DrawObject(e.Cache, info.ElementPainter, info.ElementInfo)
                End If
            Next
            e.Handled = True
        Else
            e.Column.AppearanceHeader.BackColor = Color.Transparent
            e.Column.AppearanceHeader.BackColor2 = Color.Transparent

        End If

    End Sub
    Private Sub frmAbrirInfor_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Closed
        ' Frees the form's controls through DisposeAll, then the form itself, once it has closed.
        objFunciones.DisposeAll(Me)
        Me.Dispose()

    End Sub
End Class
