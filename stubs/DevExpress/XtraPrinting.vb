' Stand-in for the DevExpress reporting suite (commercial, not served): printing and preview of the
' plain report engine's pages. The PDF is written with iTextSharp; the viewer draws the pages; a
' printer is a device, so printing writes a PDF (see ReportPrintTool).
Imports iTextSharp.text.pdf

Namespace XtraPrinting

    ''' <summary>
    ''' Only three commands are defined here, while the DevExpress enum has many more, such as the
    ''' export, zoom and page navigation commands.
    ''' </summary>
    Public Enum PrintingSystemCommand
        None
        Print
        PrintDirect
    End Enum

    ''' <summary>
    ''' Writes a report's pages as a PDF: each page one PDF page of the report's size, each line in
    ''' Courier over its band's back colour.
    ''' </summary>
    Friend Module PdfInforme

        Friend Sub Escribir(ByVal objInforme As XtraReports.UI.XtraReport, ByVal objFlujo As Stream)
            Dim objDocumento As New iTextSharp.text.Document(New iTextSharp.text.Rectangle(objInforme.AnchoPt, objInforme.AltoPt), 0, 0, 0, 0)
            Dim objEscritor As PdfWriter = PdfWriter.GetInstance(objDocumento, objFlujo)
            objEscritor.CloseStream = False
            objDocumento.Open()
            Dim objLetra As BaseFont = BaseFont.CreateFont(BaseFont.COURIER, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
            Dim nIzquierda As Single = objInforme.MargenIzquierdoPt
            Dim nAncho As Single = objInforme.AnchoPt - 2 * nIzquierda

            For Each objPagina In objInforme.Paginas
                objDocumento.NewPage()
                objEscritor.PageEmpty = False
                Dim objLienzo As PdfContentByte = objEscritor.DirectContent
                Dim nY As Single = objInforme.AltoPt - objInforme.MargenSuperiorPt
                For Each objLinea In objPagina
                    nY -= XtraReports.UI.XtraReport.ALTO_LINEA
                    If objLinea.Fondo.A > 0 Then
                        objLienzo.SetRGBColorFill(objLinea.Fondo.R, objLinea.Fondo.G, objLinea.Fondo.B)
                        objLienzo.Rectangle(nIzquierda, nY - 3, nAncho, XtraReports.UI.XtraReport.ALTO_LINEA)
                        objLienzo.Fill()
                    End If
                    If objLinea.Texto <> "" Then
                        objLienzo.BeginText()
                        objLienzo.SetRGBColorFill(0, 0, 0)
                        objLienzo.SetFontAndSize(objLetra, XtraReports.UI.XtraReport.TAMAÑO_LETRA)
                        objLienzo.SetTextMatrix(nIzquierda, nY)
                        objLienzo.ShowText(objLinea.Texto)
                        objLienzo.EndText()
                    End If
                Next
            Next
            objDocumento.Close()
        End Sub

    End Module

End Namespace

Namespace XtraPrinting.Preview

    ''' <summary>
    ''' Shows the pages of its DocumentSource (a report) one below the other; redraws when the
    ''' report builds its document. Text holds the document's text. A click on a label editable in
    ''' the preview drops the items of the editor registered under its EditorName; the one chosen
    ''' replaces the label's text on the page, so printing and exporting carry it.
    ''' </summary>
    Public Class DocumentViewer
        Inherits ScrollableControl

        Private Const SEPARACION As Integer = 20
        Private Const ESCALA As Single = 96.0F / 72.0F
        Private objInforme As XtraReports.UI.XtraReport
        Private objSource As Object
        Private objLetra As New Font(FontFamily.GenericMonospace, XtraReports.UI.XtraReport.TAMAÑO_LETRA)
        Private WithEvents lstEditor As ListBox
        Private objLineaEditada As XtraReports.UI.LineaInforme
        Private objCampoEditado As XtraReports.UI.CampoEditable
        ''' <summary>The last viewer given a document: the one a print button prints when it
        ''' cannot find a viewer on its own form.</summary>
        Friend Shared objUltimo As WeakReference

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
            AutoScroll = True
            BackColor = Color.DarkGray
        End Sub

        Public Property DocumentSource As Object
            Get
                Return objSource
            End Get
            Set(ByVal value As Object)
                If objInforme IsNot Nothing Then RemoveHandler objInforme.DocumentoCambiado, AddressOf Informe_DocumentoCambiado
                objSource = value
                objInforme = TryCast(value, XtraReports.UI.XtraReport)
                If objInforme IsNot Nothing Then AddHandler objInforme.DocumentoCambiado, AddressOf Informe_DocumentoCambiado
                objUltimo = New WeakReference(Me)
                Mostrar()
            End Set
        End Property

        Friend ReadOnly Property Informe As XtraReports.UI.XtraReport
            Get
                Return objInforme
            End Get
        End Property

        Private Sub Informe_DocumentoCambiado(ByVal sender As Object, ByVal e As EventArgs)
            CerrarEditor()
            Mostrar()
        End Sub

        Private Sub Mostrar()
            Dim sTexto As New System.Text.StringBuilder
            Dim nPaginas As Integer = 0
            If objInforme IsNot Nothing AndAlso objInforme.Paginas IsNot Nothing Then
                nPaginas = objInforme.Paginas.Count
                For Each objPagina In objInforme.Paginas
                    If sTexto.Length > 0 Then sTexto.Append(vbFormFeed)
                    For Each objLinea In objPagina
                        sTexto.AppendLine(objLinea.Texto)
                    Next
                Next
                AutoScrollMinSize = New Size(CInt(objInforme.AnchoPt * ESCALA) + 2 * SEPARACION, nPaginas * (CInt(objInforme.AltoPt * ESCALA) + SEPARACION) + SEPARACION)
            Else
                AutoScrollMinSize = Size.Empty
            End If
            Text = sTexto.ToString()
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            CerrarEditor()
            If objInforme Is Nothing OrElse objInforme.Paginas Is Nothing Then Return
            Dim nAlto As Integer = CInt(objInforme.AltoPt * ESCALA)
            Dim nPagina As Integer = (e.Y - AutoScrollPosition.Y - SEPARACION) \ (nAlto + SEPARACION)
            If nPagina < 0 OrElse nPagina >= objInforme.Paginas.Count Then Return
            Dim nArriba As Single = SEPARACION + AutoScrollPosition.Y + nPagina * (nAlto + SEPARACION) + objInforme.MargenSuperiorPt * ESCALA
            Dim nLinea As Integer = CInt(Math.Floor((e.Y - nArriba) / (XtraReports.UI.XtraReport.ALTO_LINEA * ESCALA)))
            If nLinea < 0 OrElse nLinea >= objInforme.Paginas(nPagina).Count Then Return
            Dim nIzquierda As Single = SEPARACION + AutoScrollPosition.X + objInforme.MargenIzquierdoPt * ESCALA
            Dim nColumna As Integer = CInt(Math.Floor((e.X - nIzquierda) / (XtraReports.UI.XtraReport.ANCHO_LETRA * ESCALA)))
            Dim objLinea = objInforme.Paginas(nPagina)(nLinea)
            Dim objCampo = objLinea.Campos.FirstOrDefault(Function(c) nColumna >= c.Columna AndAlso nColumna < c.Columna + Math.Max(c.Largo, 1))
            If objCampo Is Nothing OrElse Not EditingFieldExtensionsWin.Instance.Editores.ContainsKey(objCampo.Editor) Then Return
            Dim objCombo = TryCast(EditingFieldExtensionsWin.Instance.Editores(objCampo.Editor), XtraEditors.Repository.RepositoryItemComboBox)
            ' Only combo box editors open a drop-down list here, and a field registered with an
            ' editor of any other kind stays uneditable, whereas DevExpress opens whatever
            ' registered editor the field names in place on the preview.
            If objCombo Is Nothing Then Return

            objLineaEditada = objLinea
            objCampoEditado = objCampo
            lstEditor = New ListBox With {.IntegralHeight = False, .BackColor = Color.White}
            For Each objItem As Object In objCombo.Items
                lstEditor.Items.Add(objItem)
            Next
            lstEditor.SetBounds(CInt(nIzquierda + objCampo.Columna * XtraReports.UI.XtraReport.ANCHO_LETRA * ESCALA),
                CInt(nArriba + (nLinea + 1) * XtraReports.UI.XtraReport.ALTO_LINEA * ESCALA), 160, lstEditor.ItemHeight * lstEditor.Items.Count + 6)
            Controls.Add(lstEditor)
            lstEditor.Focus()
        End Sub

        Private Sub lstEditor_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstEditor.SelectedIndexChanged
            If lstEditor.SelectedItem Is Nothing Then Return
            objLineaEditada.Cambiar(objCampoEditado, Convert.ToString(lstEditor.SelectedItem))
            CerrarEditor()
            Mostrar()
        End Sub

        Private Sub lstEditor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lstEditor.KeyDown
            If e.KeyCode = Keys.Escape Then CerrarEditor()
        End Sub

        Private Sub CerrarEditor()
            If lstEditor Is Nothing Then Return
            Dim lst As ListBox = lstEditor
            lstEditor = Nothing
            lst.Dispose()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If objInforme Is Nothing OrElse objInforme.Paginas Is Nothing Then Return
            Dim nAncho As Integer = CInt(objInforme.AnchoPt * ESCALA)
            Dim nAlto As Integer = CInt(objInforme.AltoPt * ESCALA)
            Dim nAltoLinea As Single = XtraReports.UI.XtraReport.ALTO_LINEA * ESCALA
            Dim nX As Integer = SEPARACION + AutoScrollPosition.X
            For nPagina As Integer = 0 To objInforme.Paginas.Count - 1
                Dim objHoja As New Rectangle(nX, SEPARACION + AutoScrollPosition.Y + nPagina * (nAlto + SEPARACION), nAncho, nAlto)
                If Not objHoja.IntersectsWith(e.ClipRectangle) Then Continue For
                e.Graphics.FillRectangle(Brushes.White, objHoja)
                e.Graphics.DrawRectangle(Pens.Black, objHoja)
                Dim nIzquierda As Single = objHoja.X + objInforme.MargenIzquierdoPt * ESCALA
                Dim nY As Single = objHoja.Y + objInforme.MargenSuperiorPt * ESCALA
                For Each objLinea In objInforme.Paginas(nPagina)
                    If objLinea.Fondo.A > 0 Then
                        Using objFondo As New SolidBrush(objLinea.Fondo)
                            e.Graphics.FillRectangle(objFondo, nIzquierda, nY, nAncho - 2 * (nIzquierda - objHoja.X), nAltoLinea)
                        End Using
                    End If
                    e.Graphics.DrawString(objLinea.Texto, objLetra, Brushes.Black, nIzquierda, nY)
                    nY += nAltoLinea
                Next
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A ribbon button of the preview. With a print command it prints the report of the viewer
    ''' on its form before the form's own ItemClick handlers run (it subscribes first).
    ''' </summary>
    Public Class PrintPreviewBarItem
        Inherits XtraBars.BarButtonItem

        Public Property Command As XtraPrinting.PrintingSystemCommand

        Public Sub New()
            AddHandler ItemClick, AddressOf Imprimir
        End Sub

        Private Sub Imprimir(ByVal sender As Object, ByVal e As XtraBars.ItemClickEventArgs)
            ' Every command except the two print ones does nothing here, and neither print command
            ' shows a dialog or reaches a device: both write a PDF through ReportPrintTool. In
            ' DevExpress, Print opens the print dialog and PrintDirect sends the document to the
            ' default printer.
            If Command <> PrintingSystemCommand.Print AndAlso Command <> PrintingSystemCommand.PrintDirect Then Return
            Dim objVisor As DocumentViewer = Nothing
            Dim objFormulario As Form = Nothing
            If Ribbon IsNot Nothing Then objFormulario = Ribbon.FindForm()
            If objFormulario Is Nothing Then objFormulario = Form.ActiveForm
            If objFormulario IsNot Nothing Then objVisor = BuscarVisor(objFormulario)
            If objVisor Is Nothing AndAlso DocumentViewer.objUltimo IsNot Nothing Then objVisor = DocumentViewer.objUltimo.Target
            If objVisor Is Nothing OrElse objVisor.Informe Is Nothing Then Return
            Dim objImpresora As New XtraReports.UI.ReportPrintTool(objVisor.Informe)
            objImpresora.Print()
        End Sub

        Private Function BuscarVisor(ByVal objPadre As Control) As DocumentViewer
            For Each objControl As Control In objPadre.Controls
                If TypeOf objControl Is DocumentViewer Then Return objControl
                Dim objVisor As DocumentViewer = BuscarVisor(objControl)
                If objVisor IsNot Nothing Then Return objVisor
            Next
            Return Nothing
        End Function
    End Class

    Public Class PrintPreviewRibbonPageGroup
        Inherits XtraBars.Ribbon.RibbonPageGroup
    End Class

    ''' <summary>
    ''' Editors that report fields can be edited with in the preview, kept by name.
    ''' </summary>
    Public Class EditingFieldExtensionsWin
        Public Shared ReadOnly Property Instance As New EditingFieldExtensionsWin
        Public ReadOnly Property Editores As New Dictionary(Of String, Object)

        ''' <summary>
        ''' Keeps the editor under its name; the same name again replaces it.
        ''' </summary>
        Public Sub RegisterEditor(ByVal sNombre As String, ByVal sTitulo As String, ByVal sCategoria As String, ByVal objEditor As Object)
            ' The title and category arguments are ignored in this stub, while DevExpress keeps
            ' them with the editor as its display name and category.
            Editores(sNombre) = objEditor
        End Sub
    End Class

End Namespace
