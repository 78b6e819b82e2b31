' Previews and prints report layouts stored in InformesNew, where each row holds a report's layout
' text, base SQL, grouping, ordering and zebra colours; rows are looked up by report name, and
' MuestraFormato alone falls back to the first row of a group. MuestraFormato, MuestraFormatoCombo
' and CrearReport each write the layout text to c:\Temp\tmpReport.repx, load it into report, bind
' a data set built from the stored SQL plus the caller's sWhere and sOrden, and then delete the
' file. Callers set sWhere, sOrden, sGrupo and sNumDoc before calling MuestraFormato, which either
' prints at once or opens this form with a picker listing the group's formats. Picking another
' format reloads the preview. Detalle_BeforePrint stripes the detail rows using the colour fields
' the loaders set, and the two-copy button prints, flags the source document as printed and closes
' the form.
Partial Public Class frmVisorInfoNew
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents PrintPreviewRibbonPageGroup1 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup7 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup8 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents RibbonStatusBar1 As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    ''' <summary>
    ''' The format picker in the ribbon: beiFormatos hosts the slueFormatos search lookup, whose
    ''' grid is slueViewFormatos, and CargaFormatos fills it.
    ''' </summary>
    Friend WithEvents beiFormatos As DevExpress.XtraBars.BarEditItem
    Friend WithEvents slueFormatos As DevExpress.XtraEditors.Repository.RepositoryItemSearchLookUpEdit
    Friend WithEvents slueViewFormatos As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnEnviaPdf As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnImprimir2copias As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DocumentViewer1 As DevExpress.XtraPrinting.Preview.DocumentViewer

    ''' <summary>
    ''' Shared, so every instance sees the last name set by MuestraFormato or MuestraFormatoCombo;
    ''' CrearReport does not set it.
    ''' </summary>
    Public Shared sNomInfo As String
    Public sGrupo As String
    ''' <summary>
    ''' Pasted verbatim between the stored SQL and its GROUP BY, so it must carry its own WHERE
    ''' keyword, or be empty.
    ''' </summary>
    Public sWhere As String
    ''' <summary>
    ''' When not empty, it replaces the stored sOrderBy entirely and must include its own ORDER BY
    ''' keyword.
    ''' </summary>
    Public sOrden As String
    ''' <summary>
    ''' Document number that MarcarImpreso and MarcarEnviado match against the key column of the
    ''' table chosen by sGrupo.
    ''' </summary>
    Public sNumDoc As String
    Public bFormato As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmVisorInfoNew_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        objFunciones.InicializaForm(Me, "")
    End Sub

    ''' <summary>
    ''' Reloads the preview for a format picked in the open dialog; unlike MuestraFormato, it has no
    ''' group fallback, no export and no dialog or printing step.
    ''' </summary>
    Private Sub MuestraFormatoCombo(ByRef sNombreInfo As String)
        sNomInfo = sNombreInfo
        ' The file is removed first so that, when no row matches, LoadLayout finds nothing to read
        ' instead of silently showing the previous report's layout.
        If My.Computer.FileSystem.FileExists("c:\Temp\tmpReport.repx") = True Then
            My.Computer.FileSystem.DeleteFile("c:\Temp\tmpReport.repx")
        End If
        Dim sSQL As String
        Dim dt As DataTable
        ' Users flagged bNoVerPrecios only get layouts marked bNoVerPrecios=0, so a name whose
        ' only layout shows prices yields no rows for them.
        If objConfiguracion.struConfiUsuarios.bNoVerPrecios = False Then
            sSQL = "SELECT * FROM InformesNew WHERE sNombreReport='" & Replace(sNombreInfo, "'", "''") & "' "
        Else
            sSQL = "SELECT * FROM InformesNew WHERE sNombreReport='" & Replace(sNombreInfo, "'", "''") & "' AND bNoVerPrecios=0"
        End If

        dt = objFunciones.LlenarDataTable(sSQL, False, Nothing)

        Try
            For Each dr As DataRow In dt.Rows
                ' StreamWriter overwrites the file, so with several matching rows only the last row's
                ' layout, query and colours remain.
                Using MyWriter As System.IO.StreamWriter = New System.IO.StreamWriter("c:\Temp\tmpReport.repx")
                    ' Turns every ´ in the stored layout text back into ' before the file is
                    ' written.
                    MyWriter.WriteLine(Replace(objFunciones.QuitarNulo(dr.Item("sTodoEntero")), "´", "'"))
                End Using

                If sOrden = "" Then
                    ' Example: sSql "SELECT * FROM X", sWhere "WHERE n=1", an empty sGroupBy and
                    ' sOrderBy "ORDER BY a" give "SELECT * FROM X WHERE n=1  ORDER BY a"; the
                    ' doubled space is harmless.
                    sSQL = dr.Item("sSql").ToString & " " & sWhere & " " & dr.Item("sGroupBy").ToString & " " & dr.Item("sOrderBy").ToString
                Else
                    sSQL = dr.Item("sSql").ToString & " " & sWhere & " " & dr.Item("sGroupBy").ToString & " " & sOrden
                End If
                'Para que funcione el parámetro ´
                sSQL = Replace(sSQL, "´", "'")

                'Comprobar Color ODD del informe si se quiere
                bUtilODD = objFunciones.QuitarNuloN(dr.Item("bUtilizaODD"))
                sColorODD1 = objFunciones.QuitarNulo(dr.Item("sColorODD1"))
                sColorODD2 = objFunciones.QuitarNulo(dr.Item("sColorODD2"))
            Next

            report.LoadLayout("c:\Temp\tmpReport.repx")
            report.DataSource = objFunciones.LlenarDataSet(sSQL)
            DocumentViewer1.DocumentSource = report
            ' Resets the stripe parity so each new document starts from its first row.
            counter = 0
            ' Removing before adding keeps exactly one subscription across repeated loads; with
            ' two, counter would rise by 2 per row, stay even, and every row would get sColorODD1.
            RemoveHandler report.Detalle.BeforePrint, AddressOf Detalle_BeforePrint
            AddHandler report.Detalle.BeforePrint, AddressOf Detalle_BeforePrint

            'Hacemos que cree el documento
            report.CreateDocument()
            ' The layout is already loaded, so the temp file is no longer needed.
            My.Computer.FileSystem.DeleteFile("c:\Temp\tmpReport.repx")

            'Inicializamos variables de color ODD
            bUtilODD = False
            ' Cleared so a later load that reads no colour columns, such as the group fallback in
            ' MuestraFormato, does not inherit this report's striping.
            sColorODD1 = ""
            sColorODD2 = ""
        Catch ex As Exception
            ' A name with no layout (the one MuestraFormato fell back from) stays silent.
            If dt.Rows.Count > 0 Then objMsgBoxVoz.Show(ex.Message & " " & sNombreInfo, False, False, False, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Configuramos el visor vosual para todas las llamadas
    ''' </summary>
    Sub MuestraFormato(ByRef sNombreInfo As String, ByRef bDirecto As Boolean, sGrupo As String)
        ' The sGrupo parameter shadows the field of the same name here; CargaFormatos and
        ' MarcarImpreso read the field, so callers must set it separately.
        sNomInfo = sNombreInfo
        If My.Computer.FileSystem.FileExists("c:\Temp\tmpReport.repx") = True Then
            My.Computer.FileSystem.DeleteFile("c:\Temp\tmpReport.repx")
        End If
        Dim sSQL As String
        Dim dt As DataTable
        If objConfiguracion.struConfiUsuarios.bNoVerPrecios = False Then
            sSQL = "SELECT * FROM InformesNew WHERE sNombreReport='" & Replace(sNombreInfo, "'", "''") & "' "
        Else
            sSQL = "SELECT * FROM InformesNew WHERE sNombreReport='" & Replace(sNombreInfo, "'", "''") & "' AND bNoVerPrecios=0"
        End If

        dt = objFunciones.LlenarDataTable(sSQL, False, Nothing)

        Try
            For Each dr As DataRow In dt.Rows
                Using MyWriter As System.IO.StreamWriter = New System.IO.StreamWriter("c:\Temp\tmpReport.repx")
                    MyWriter.WriteLine(Replace(objFunciones.QuitarNulo(dr.Item("sTodoEntero")), "´", "'"))
                End Using

                If sOrden = "" Then
                    sSQL = dr.Item("sSql").ToString & " " & sWhere & " " & dr.Item("sGroupBy").ToString & " " & dr.Item("sOrderBy").ToString
                Else
                    sSQL = dr.Item("sSql").ToString & " " & sWhere & " " & dr.Item("sGroupBy").ToString & " " & sOrden
                End If
                'Para que funcione el parámetro ´
                sSQL = Replace(sSQL, "´", "'")

                'Comprobar Color ODD del informe si se quiere
                bUtilODD = objFunciones.QuitarNuloN(dr.Item("bUtilizaODD"))
                sColorODD1 = objFunciones.QuitarNulo(dr.Item("sColorODD1"))
                sColorODD2 = objFunciones.QuitarNulo(dr.Item("sColorODD2"))
            Next

            ' Fallback when the name matched nothing: any layout of the given group is used, and
            ' this query does not filter on bFormato.
            If dt.Rows.Count = 0 Then
                If objConfiguracion.struConfiUsuarios.bNoVerPrecios = False Then
                    sSQL = "Select * FROM InformesNew WHERE sGrupo='" & Replace(sGrupo, "'", "''") & "' "
                Else
                    sSQL = "SELECT * FROM InformesNew WHERE sGrupo='" & Replace(sGrupo, "'", "''") & "' AND bNoVerPrecios=0"
                End If

                dt = objFunciones.LlenarDataTable(sSQL, False, Nothing)

                If dt.Rows.Count > 0 Then
                    ' Takes the first row returned; the query sets no ORDER BY, and the colour
                    ' columns of this row are not read.
                    Dim dr As DataRow = dt.Rows(0)
                    Using MyWriter As System.IO.StreamWriter = New System.IO.StreamWriter("c:\Temp\tmpReport.repx")
                        MyWriter.WriteLine(Replace(objFunciones.QuitarNulo(dr.Item("sTodoEntero")), "´", "'"))
                    End Using

                    If sOrden = "" Then
                        sSQL = dr.Item("sSql").ToString & " " & sWhere & " " & dr.Item("sGroupBy").ToString & " " & dr.Item("sOrderBy").ToString
                    Else
                        sSQL = dr.Item("sSql").ToString & " " & sWhere & " " & dr.Item("sGroupBy").ToString & " " & sOrden
                    End If
                    'Para que funcione el parámetro ´
                    sSQL = Replace(sSQL, "´", "'")
                End If


            End If
            ' If neither lookup found a row, no layout file exists at this point, and the catch
            ' shows the error with the report name.
            report.LoadLayout("c:\Temp\tmpReport.repx")
            report.DataSource = objFunciones.LlenarDataSet(sSQL)
            counter = 0
            ' Same single-subscription rule as in MuestraFormatoCombo; the handler is attached
            ' before CreateDocument so that it runs while the pages are built.
            RemoveHandler report.Detalle.BeforePrint, AddressOf Detalle_BeforePrint
            AddHandler report.Detalle.BeforePrint, AddressOf Detalle_BeforePrint

            DocumentViewer1.DocumentSource = report
            'Hacemos que cree el documento
            report.CreateDocument()

            Export()

            'Inicializamos variables de color ODD
            bUtilODD = False
            sColorODD1 = ""
            sColorODD2 = ""

            My.Computer.FileSystem.DeleteFile("c:\Temp\tmpReport.repx")

            ' Non-direct calls open this form modally with the group's formats listed and the
            ' current name selected.
            If bDirecto = False Then
                PrintPreviewRibbonPageGroup1.Visible = True
                CargaFormatos()
                ' Assigning the value raises EditValueChanged, whose handler reloads the same
                ' report through MuestraFormatoCombo.
                beiFormatos.EditValue = sNombreInfo
                Me.Text = "Impresión de Formatos"
                Me.ShowDialog()
            Else
                ' Direct mode prints one copy through ReportPrintTool without showing the form.
                Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(report)
                printTool.Print()
            End If
        Catch ex As Exception
            objMsgBoxVoz.Show(ex.Message & " " & sNombreInfo & vbNewLine & ex.Data.ToString, False, False, False, "", "")
        End Try


    End Sub

    ''' <summary>
    ''' Sobrecargamos la funcion para que nos de el Contrucor del informe
    ''' </summary>
    Public Function CrearReport(ByRef sNombreInfo As String, Optional bPdf As Boolean = False) As DevExpress.XtraReports.UI.XtraReport

        ' Returns a bound but ungenerated report: it attaches no striping handler, builds no
        ' document and resets none of the colour fields.
        If My.Computer.FileSystem.FileExists("c:\Temp\tmpReport.repx") = True Then
            My.Computer.FileSystem.DeleteFile("c:\Temp\tmpReport.repx")
        End If
        Dim sSQL As String
        Dim dt As DataTable
        If objConfiguracion.struConfiUsuarios.bNoVerPrecios = False Then
            sSQL = "SELECT * FROM InformesNew WHERE sNombreReport='" & Replace(sNombreInfo, "'", "''") & "' "
        Else
            sSQL = "SELECT * FROM InformesNew WHERE sNombreReport='" & Replace(sNombreInfo, "'", "''") & "' AND bNoVerPrecios=0"
        End If

        dt = objFunciones.LlenarDataTable(sSQL, False, Nothing)

        Try
            For Each dr As DataRow In dt.Rows
                Using MyWriter As System.IO.StreamWriter = New System.IO.StreamWriter("c:\Temp\tmpReport.repx")
                    MyWriter.WriteLine(Replace(objFunciones.QuitarNulo(dr.Item("sTodoEntero")), "´", "'"))
                End Using

                If sOrden = "" Then
                    sSQL = dr.Item("sSql").ToString & " " & sWhere & " " & dr.Item("sGroupBy").ToString & " " & dr.Item("sOrderBy").ToString
                Else
                    sSQL = dr.Item("sSql").ToString & " " & sWhere & " " & dr.Item("sGroupBy").ToString & " " & sOrden
                End If
                'Para que funcione el parámetro ´
                sSQL = Replace(sSQL, "´", "'")

            Next
            ' Without bPdf, the form's own report is reloaded and shown in the viewer; with bPdf,
            ' a separate rptBaseReport is filled, leaving report and the viewer untouched.
            If bPdf = False Then
                report.LoadLayout("c:\Temp\tmpReport.repx")
                report.DataSource = objFunciones.LlenarDataSet(sSQL)
                DocumentViewer1.DocumentSource = report
            Else
                Dim tmpReport As New rptBaseReport
                tmpReport.LoadLayout("c:\Temp\tmpReport.repx")
                tmpReport.DataSource = objFunciones.LlenarDataSet(sSQL)
                My.Computer.FileSystem.DeleteFile("c:\Temp\tmpReport.repx")
                Return tmpReport
            End If

            ' Reached only when bPdf is False, because the other branch deletes the file and
            ' returns early.
            My.Computer.FileSystem.DeleteFile("c:\Temp\tmpReport.repx")
            Return report
        Catch ex As Exception
            ' With no matching row no file was written, so the failure from LoadLayout lands here
            ' and the caller receives Nothing.
            objMsgBoxVoz.Show("No se ha Encontrado ningún Formato, Debe ir a la ficha y Asignarle uno", False, False, False, "", "")
            objMsgBoxVoz.Show(ex.Message, False, False, False, "", "")
            Return Nothing
        End Try

    End Function

    'Imprimimos con color cebrado
    Dim counter As Integer          'Color Cebra
    Dim bUtilODD As Boolean         'Indicamos si queremos utilizarlo
    Dim sColorODD1, sColorODD2 As String   'Color Cebra
    ''' <summary>
    ''' Runs once per detail row while the document is built; counter is incremented before the
    ''' test, so row 1 (counter 1, odd) gets sColorODD2, row 2 gets sColorODD1, row 3 gets
    ''' sColorODD2, and so on.
    ''' </summary>
    Private Sub Detalle_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        ' When striping is off, the band keeps the background colour from the layout and counter
        ' does not advance.
        If bUtilODD = True Then
            'Modificamos los colores
            counter += 1
            If (counter Mod 2 = 0) Then
                DirectCast(sender, DevExpress.XtraReports.UI.DetailBand).BackColor = objFunciones.GetColorFromString(sColorODD1)
            Else
                DirectCast(sender, DevExpress.XtraReports.UI.DetailBand).BackColor = objFunciones.GetColorFromString(sColorODD2)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Lists only layouts marked bFormato=1 in the field sGrupo, with the same bNoVerPrecios
    ''' restriction as the loaders.
    ''' </summary>
    Public Sub CargaFormatos()
        Dim deFiltros As New Funciones.DiseñoGrid
        Dim sSQL As String
        If objConfiguracion.struConfiUsuarios.bNoVerPrecios = False Then
            sSQL = "SELECT * FROM InformesNew WHERE bFormato=1 AND sGrupo='" & Replace(sGrupo, "'", "''") & "'"
        Else
            sSQL = "SELECT * FROM InformesNew WHERE bFormato=1 AND sGrupo='" & Replace(sGrupo, "'", "''") & "' AND bNoVerPrecios=0"
        End If

        ' Each row pairs a caption with a column of InformesNew, followed by a width and a kind.
        deFiltros.sDatosGridView = {{"Nombre Informe", "sNombreReport", "300", "Texto"}, _
        {"Descripción", "sDescripcion", "300", "Texto"}, _
        {"Grupo", "sGrupo", "50", "Texto"}}

        objDesignerGridBand.DiseñoSlueRepository(deFiltros, slueViewFormatos, slueFormatos, sSQL, "Formatos", "Listado de Formatos", 800)

        'Diseñamos los checkbox
        slueFormatos.DisplayMember = "sNombreReport"
        ' Display and value are both the report name, so EditValue holds exactly the name that
        ' MuestraFormatoCombo looks up.
        slueFormatos.ValueMember = "sNombreReport"
        ' Hidden because every listed row shares the same group.
        slueViewFormatos.Columns("sGrupo").Visible = False

    End Sub
    'Volveremos a cargar el informe que nos cambien 
    Private Sub beiFormatos_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles beiFormatos.EditValueChanged

        ' The name is read into sTmp, the report is reloaded, and the same name is put back into
        ' the editor afterwards.
        With beiFormatos
            Dim sTmp As String = .EditValue
            MuestraFormatoCombo(sTmp)
            .EditValue = sTmp
        End With

    End Sub

    Private Sub btnImprimir2copias_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImprimir2copias.ItemClick

        ' Prints through the default ReportPrintTool path without a dialog; the two calls give two
        ' copies of the current report.
        Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(report)

        printTool.Print()
        printTool.Print()

        ' Marking happens only after both print calls return; an exception in either one skips the
        ' flag and leaves the form open.
        MarcarImpreso()

        Me.Close()

    End Sub
    ''' <summary>
    ''' Funcion que nos marca como impreso el documento.
    ''' </summary>
    Private Sub MarcarImpreso()

        ' Each group maps to its own table and key column; any sGrupo not listed here updates
        ' nothing.
        Select Case sGrupo
            Case "Presupuesto de Ventas"
                objFunciones.ExecuteSql("UPDATE PreClientes SET bolImpresa=1 WHERE strNumPresupuesto='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Pedido de Ventas"
                objFunciones.ExecuteSql("UPDATE PedClientes SET bolImpresa=1 WHERE strNumPedido='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Albarán de Ventas"
                objFunciones.ExecuteSql("UPDATE AlbClientes SET bolImpresa=1 WHERE strNumAlbaran='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Factura de Ventas"
                objFunciones.ExecuteSql("UPDATE FacClientes SET bolImpresa=1 WHERE strNumFactura='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Presupuesto de Compras"
                objFunciones.ExecuteSql("UPDATE PreProveedores SET bolImpresa=1 WHERE strNumPresupuesto='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Pedido de Compras"
                objFunciones.ExecuteSql("UPDATE PedProveedores SET bolImpresa=1 WHERE strNumPedido='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Albarán de Compras"
                objFunciones.ExecuteSql("UPDATE AlbProveedores SET bolImpresa=1 WHERE strNumAlbaran='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Factura de Compras"
                objFunciones.ExecuteSql("UPDATE FacProveedores SET bolImpresa=1 WHERE strNumFactura='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
        End Select

    End Sub
    ''' <summary>
    ''' Funcion que nos marca como enviado el documento.
    ''' </summary>
    Private Sub MarcarEnviado()

        ' Same group-to-table mapping as MarcarImpreso, but it sets bolEnviado instead of
        ' bolImpresa.
        Select Case sGrupo
            Case "Presupuesto de Ventas"
                objFunciones.ExecuteSql("UPDATE PreClientes SET bolEnviado=1 WHERE strNumPresupuesto='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Pedido de Ventas"
                objFunciones.ExecuteSql("UPDATE PedClientes SET bolEnviado=1 WHERE strNumPedido='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Albarán de Ventas"
                objFunciones.ExecuteSql("UPDATE AlbClientes SET bolEnviado=1 WHERE strNumAlbaran='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Factura de Ventas"
                objFunciones.ExecuteSql("UPDATE FacClientes SET bolEnviado=1 WHERE strNumFactura='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Presupuesto de Compras"
                objFunciones.ExecuteSql("UPDATE PreProveedores SET bolEnviado=1 WHERE strNumPresupuesto='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Pedido de Compras"
                objFunciones.ExecuteSql("UPDATE PedProveedores SET bolEnviado=1 WHERE strNumPedido='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Albarán de Compras"
                objFunciones.ExecuteSql("UPDATE AlbProveedores SET bolEnviado=1 WHERE strNumAlbaran='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
            Case "Factura de Compras"
                objFunciones.ExecuteSql("UPDATE FacProveedores SET bolEnviado=1 WHERE strNumFactura='" & Replace(sNumDoc, "'", "''") & "'", False, Nothing)
        End Select

    End Sub

End Class
