' Stand-in for the DevExpress reporting suite (commercial, not served): a plain report engine.
' A report is bands holding labels and subreports. LoadLayout reads the stored XML layout into the
' report's existing bands; CreateDocument fills them row by row from the DataSource into pages of
' text lines (each line keeps its band's back colour). The viewer, the PDF export and the printer
' (a device: it writes PDF files) all show those pages. Scripts are not run.

Namespace XtraReports

    Public Enum ScriptLanguage
        CSharp
        VisualBasic
    End Enum

End Namespace

Namespace XtraReports.UI

    Public Enum MultiColumnMode
        None
        UseColumnCount
    End Enum

    Public Class MultiColumn
        Public Property Mode As MultiColumnMode
    End Class

    Public Class XRControlScripts
        Public Property OnBeforePrint As String = ""
    End Class

    Public Class XRStylePriority
        Public Property UseFont As Boolean = True
    End Class

    Public Class XREditOptions
        Public Property Enabled As Boolean
        Public Property EditorName As String = ""
    End Class

    ''' <summary>
    ''' A control property bound to a column of the report's data source.
    ''' </summary>
    Public Class XRBinding
        Private sFormato As String = ""
        Friend nOrden As Long

        Public Property PropertyName As String = "Text"
        Public Property DataMember As String = ""

        Public Property FormatString As String
            Get
                Return sFormato
            End Get
            Set(ByVal value As String)
                sFormato = value
                nOrden = XRControl.SiguienteOrden()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Controls of a control or bands of a report; adding one makes it a child of the owner.
    ''' </summary>
    Public Class XRCollection(Of T As XRControl)
        Inherits Collection(Of T)

        Private objDueño As Object

        Friend Sub New(ByVal objPadre As Object)
            objDueño = objPadre
        End Sub

        Public Sub AddRange(ByVal objElementos() As T)
            For Each objElemento As T In objElementos
                Add(objElemento)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            item.objPadre = objDueño
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class XRControl
        Inherits System.ComponentModel.Component

        Private Shared nSecuencia As Long
        Private sFormatoTexto As String = ""
        Friend nOrdenFormato As Long
        ''' <summary>The control or report holding this one.</summary>
        Friend objPadre As Object

        Public Event BeforePrint As System.ComponentModel.CancelEventHandler

        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property Tag As Object = ""
        Public Property Visible As Boolean = True
        Public Property BackColor As Color = Color.Transparent
        Public Property Font As Drawing.DXFont
        ''' <summary>Position and size in hundredths of an inch (LocationFloat, SizeF, HeightF).</summary>
        Public Property LeftF As Single
        Public Property TopF As Single
        Public Property WidthF As Single
        Public Property HeightF As Single
        Public ReadOnly Property StylePriority As New XRStylePriority
        Public ReadOnly Property Scripts As New XRControlScripts
        Public ReadOnly Property DataBindings As New Collection(Of XRBinding)
        Public ReadOnly Property Controls As XRCollection(Of XRControl)

        Public Sub New()
            Controls = New XRCollection(Of XRControl)(Me)
        End Sub

        ''' <summary>
        ''' Format of the bound value. Whichever of TextFormatString and the binding's FormatString
        ''' was set last is the one used.
        ''' </summary>
        Public Property TextFormatString As String
            Get
                Return sFormatoTexto
            End Get
            Set(ByVal value As String)
                sFormatoTexto = value
                nOrdenFormato = SiguienteOrden()
            End Set
        End Property

        ''' <summary>
        ''' The report holding this control.
        ''' </summary>
        Public ReadOnly Property Report As XtraReport
            Get
                Dim objDueño As Object = objPadre
                Do While TypeOf objDueño Is XRControl
                    objDueño = CType(objDueño, XRControl).objPadre
                Loop
                Return TryCast(objDueño, XtraReport)
            End Get
        End Property

        Friend Shared Function SiguienteOrden() As Long
            nSecuencia += 1
            Return nSecuencia
        End Function

        ''' <summary>
        ''' Raises BeforePrint with this control as sender; False when a handler cancels.
        ''' </summary>
        Friend Function LanzarBeforePrint() As Boolean
            Dim e As New System.ComponentModel.CancelEventArgs
            RaiseEvent BeforePrint(Me, e)
            Return Not e.Cancel
        End Function

        ''' <summary>
        ''' The text printed: the bound column's current value formatted with the current culture,
        ''' or Text when nothing is bound.
        ''' </summary>
        Friend Function TextoImpreso() As String
            Dim objEnlace As XRBinding = DataBindings.FirstOrDefault(Function(b) b.PropertyName = "Text" AndAlso b.DataMember <> "")
            If objEnlace Is Nothing OrElse Report Is Nothing Then Return Text

            Dim objValor As Object = Report.ValorColumna(objEnlace.DataMember)
            If objValor Is Nothing OrElse IsDBNull(objValor) Then Return ""

            Dim sFormato As String = sFormatoTexto
            If objEnlace.FormatString <> "" AndAlso (sFormato = "" OrElse objEnlace.nOrden > nOrdenFormato) Then sFormato = objEnlace.FormatString
            If sFormato = "" Then sFormato = "{0}"
            Try
                Return String.Format(CultureInfo.CurrentCulture, sFormato, objValor)
            Catch ex As FormatException
                Return Convert.ToString(objValor, CultureInfo.CurrentCulture)
            End Try
        End Function
    End Class

    Public MustInherit Class Band
        Inherits XRControl
    End Class

    Public Class DetailBand
        Inherits Band
        Public ReadOnly Property MultiColumn As New MultiColumn
    End Class

    Public Class ReportHeaderBand
        Inherits Band
    End Class

    Public Class PageHeaderBand
        Inherits Band
    End Class

    Public Class PageFooterBand
        Inherits Band
    End Class

    Public Class ReportFooterBand
        Inherits Band
    End Class

    Public Class TopMarginBand
        Inherits Band
    End Class

    Public Class BottomMarginBand
        Inherits Band
    End Class

    Public Class XRLabel
        Inherits XRControl
        Public ReadOnly Property EditOptions As New XREditOptions
    End Class

    ''' <summary>
    ''' When visible, prints the rows of its ReportSource in its place.
    ''' </summary>
    Public Class XRSubreport
        Inherits XRControl
        Public Property ReportSource As XtraReport
    End Class

    ''' <summary>
    ''' Where the text of a label editable in the preview (EditOptions.Enabled) sits on its line.
    ''' </summary>
    Friend Class CampoEditable
        Public Columna As Integer
        Public Largo As Integer
        Public Editor As String
    End Class

    ''' <summary>
    ''' One line of a printed page, with the editable labels on it.
    ''' </summary>
    Friend Class LineaInforme
        Public Texto As String
        Public Fondo As Color
        Public Campos As New List(Of CampoEditable)

        Public Sub New(ByVal sTexto As String, ByVal objFondo As Color)
            Texto = sTexto
            Fondo = objFondo
        End Sub

        ''' <summary>The line with its fields, nColumna characters further right (cut lines, subreports).</summary>
        Public Sub New(ByVal sTexto As String, ByVal objFondo As Color, ByVal objCampos As IEnumerable(Of CampoEditable), ByVal nColumna As Integer)
            Me.New(sTexto, objFondo)
            For Each objCampo As CampoEditable In objCampos
                If objCampo.Columna + nColumna >= 0 AndAlso objCampo.Columna + nColumna < sTexto.Length Then
                    Campos.Add(New CampoEditable With {.Columna = objCampo.Columna + nColumna, .Largo = objCampo.Largo, .Editor = objCampo.Editor})
                End If
            Next
        End Sub

        ''' <summary>
        ''' Puts sValor in place of the field's text; what follows keeps its column as far as the
        ''' blanks before it allow.
        ''' </summary>
        Public Sub Cambiar(ByVal objCampo As CampoEditable, ByVal sValor As String)
            Dim nLargo As Integer = Math.Min(objCampo.Largo, Texto.Length - objCampo.Columna)
            Dim sResto As String = Texto.Substring(objCampo.Columna + nLargo)
            Dim nBlancos As Integer = sResto.Length - sResto.TrimStart().Length
            If sResto <> "" Then sResto = Space(Math.Max(0, nLargo - sValor.Length)) & sResto.Substring(Math.Max(0, Math.Min(sValor.Length - nLargo, nBlancos - 1)))
            Dim nAntes As Integer = Texto.Length
            Texto = Texto.Substring(0, objCampo.Columna) & sValor & sResto
            For Each objOtro As CampoEditable In Campos
                If objOtro.Columna > objCampo.Columna Then objOtro.Columna += Texto.Length - nAntes
            Next
            objCampo.Largo = sValor.Length
        End Sub
    End Class

    ''' <summary>
    ''' A report: bands filled from DataSource. It has no Controls member of its own (code in a
    ''' report class reaches the XtraEditors.Controls namespace by that name).
    ''' </summary>
    Public Class XtraReport
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize

        ' Printed in Courier 9 pt, 12 pt per line; a character is 5.4 pt (7.5 hundredths of an inch).
        Friend Const ALTO_LINEA As Single = 12
        Friend Const TAMAÑO_LETRA As Single = 9
        Friend Const ANCHO_LETRA As Single = 5.4
        Private Const PUNTOS As Single = 0.72

        Private objOrigen As Object
        Private objTabla As DataTable
        Private nFilaActual As Integer
        Private objPagina As List(Of LineaInforme)
        Private nLibres As Integer
        ''' <summary>While the report header of page 1 is printed: the page header waits for it.</summary>
        Private bCabeceraInforme As Boolean

        ''' <summary>The pages of the last document built; Nothing until one is built.</summary>
        Friend Paginas As List(Of List(Of LineaInforme))
        ''' <summary>Raised when a document is built or dropped (the viewer redraws).</summary>
        Friend Event DocumentoCambiado As EventHandler

        Public Event BeforePrint As System.ComponentModel.CancelEventHandler

        Public ReadOnly Property Bands As XRCollection(Of Band)
        Public Property ScriptLanguage As XtraReports.ScriptLanguage
        Public Property ScriptsSource As String = ""
        Public Property Version As String = ""
        Public Property Margins As New Drawing.DXMargins(100, 100, 100, 100)
        ''' <summary>Page size in hundredths of an inch.</summary>
        Public Property PageWidth As Integer = 850
        Public Property PageHeight As Integer = 1100
        Public Property PaperKind As Drawing.Printing.DXPaperKind

        Public Sub New()
            Bands = New XRCollection(Of Band)(Me)
        End Sub

        ''' <summary>The report itself.</summary>
        Public ReadOnly Property Report As XtraReport
            Get
                Return Me
            End Get
        End Property

        Private Function LanzarBeforePrint() As Boolean
            Dim e As New System.ComponentModel.CancelEventArgs
            RaiseEvent BeforePrint(Me, e)
            Return Not e.Cancel
        End Function

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' A DataSet (its first table is printed) or a DataTable.
        ''' </summary>
        Public Property DataSource As Object
            Get
                Return objOrigen
            End Get
            Set(ByVal value As Object)
                objOrigen = value
                objTabla = Nothing
                If TypeOf value Is DataSet Then
                    If CType(value, DataSet).Tables.Count > 0 Then objTabla = CType(value, DataSet).Tables(0)
                ElseIf TypeOf value Is DataTable Then
                    objTabla = value
                End If
                nFilaActual = 0
                DescartarDocumento()
            End Set
        End Property

        Public ReadOnly Property RowCount As Integer
            Get
                If objTabla Is Nothing Then Return 0
                Return objTabla.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The column's value in the row being printed (the first row before printing starts);
        ''' Nothing when there is no row. A column the data source lacks throws.
        ''' </summary>
        Public Function GetCurrentColumnValue(ByVal sColumna As String) As Object
            If objTabla Is Nothing Then Return Nothing
            If Not objTabla.Columns.Contains(sColumna) Then Throw New ArgumentException("El origen de datos no tiene la columna " & sColumna)
            If nFilaActual >= objTabla.Rows.Count Then Return Nothing
            Return objTabla.Rows(nFilaActual)(sColumna)
        End Function

        ''' <summary>
        ''' Value of a bound column ("Tabla.Columna" also matches Columna); Nothing when missing.
        ''' </summary>
        Friend Function ValorColumna(ByVal sColumna As String) As Object
            If objTabla Is Nothing OrElse nFilaActual >= objTabla.Rows.Count Then Return Nothing
            If Not objTabla.Columns.Contains(sColumna) AndAlso sColumna.Contains(".") Then sColumna = sColumna.Substring(sColumna.LastIndexOf(".") + 1)
            If Not objTabla.Columns.Contains(sColumna) Then Return Nothing
            Return objTabla.Rows(nFilaActual)(sColumna)
        End Function

        ''' <summary>
        ''' Reads a stored layout (root XtraReportsLayoutSerializer). Each band of the file goes into
        ''' this report's existing band of the same kind, whose controls it replaces and whose back
        ''' colour goes back to transparent (the file sets none); bands the
        ''' report lacks are skipped. Labels, subreports and other controls (kept as containers of
        ''' their own controls) keep Name, Text, Tag, TextFormatString, position and bindings.
        ''' A missing or unreadable file throws.
        ''' </summary>
        Public Sub LoadLayout(ByVal sRuta As String)
            Dim objXml As New XmlDocument
            objXml.LoadXml(File.ReadAllText(sRuta))
            If objXml.DocumentElement.Name <> "XtraReportsLayoutSerializer" Then Throw New InvalidDataException("El archivo no es un diseño de informe: " & sRuta)

            For Each objBanda As Band In Bands
                objBanda.Controls.Clear()
                objBanda.BackColor = Color.Transparent
            Next
            Dim nodBandas As XmlNode = objXml.DocumentElement.SelectSingleNode("Bands")
            If nodBandas IsNot Nothing Then
                For Each nodBanda As XmlElement In nodBandas.ChildNodes.OfType(Of XmlElement)()
                    Dim sTipo As String = nodBanda.GetAttribute("ControlType")
                    Dim objBanda As Band = Bands.FirstOrDefault(Function(b) b.GetType().Name = sTipo)
                    If objBanda IsNot Nothing Then
                        LeerPosicion(objBanda, nodBanda)
                        CargarControles(objBanda, nodBanda)
                    End If
                Next
            End If
            nFilaActual = 0
            DescartarDocumento()
        End Sub

        Private Sub CargarControles(ByVal objPadre As XRControl, ByVal nodPadre As XmlElement)
            Dim nodControles As XmlNode = nodPadre.SelectSingleNode("Controls")
            If nodControles Is Nothing Then Return
            For Each nod As XmlElement In nodControles.ChildNodes.OfType(Of XmlElement)()
                Dim objControl As XRControl
                Select Case nod.GetAttribute("ControlType")
                    Case "XRLabel"
                        objControl = New XRLabel
                    Case "XRSubreport"
                        objControl = New XRSubreport
                    Case Else
                        objControl = New XRControl
                End Select
                objControl.Name = nod.GetAttribute("Name")
                objControl.Text = nod.GetAttribute("Text")
                objControl.Tag = nod.GetAttribute("Tag")
                objControl.TextFormatString = nod.GetAttribute("TextFormatString")
                objControl.Visible = nod.GetAttribute("Visible").ToLower <> "false"
                LeerPosicion(objControl, nod)
                Dim nodEnlaces As XmlNode = nod.SelectSingleNode("DataBindings")
                If nodEnlaces IsNot Nothing Then
                    For Each nodEnlace As XmlElement In nodEnlaces.ChildNodes.OfType(Of XmlElement)()
                        Dim objEnlace As New XRBinding
                        objEnlace.PropertyName = nodEnlace.GetAttribute("PropertyName")
                        objEnlace.DataMember = nodEnlace.GetAttribute("DataMember")
                        objEnlace.FormatString = nodEnlace.GetAttribute("FormatString")
                        objControl.DataBindings.Add(objEnlace)
                    Next
                End If
                CargarControles(objControl, nod)
                objPadre.Controls.Add(objControl)
            Next
        End Sub

        Private Sub LeerPosicion(ByVal objControl As XRControl, ByVal nod As XmlElement)
            Dim nValores() As Single
            nValores = LeerPar(nod.GetAttribute("LocationFloat"))
            If nValores IsNot Nothing Then
                objControl.LeftF = nValores(0)
                objControl.TopF = nValores(1)
            End If
            nValores = LeerPar(nod.GetAttribute("SizeF"))
            If nValores IsNot Nothing Then
                objControl.WidthF = nValores(0)
                objControl.HeightF = nValores(1)
            End If
            If nod.HasAttribute("HeightF") Then objControl.HeightF = Single.Parse(nod.GetAttribute("HeightF"), CultureInfo.InvariantCulture)
        End Sub

        Private Function LeerPar(ByVal sPar As String) As Single()
            Dim sPartes() As String = sPar.Split(","c)
            If sPartes.Length <> 2 Then Return Nothing
            Return {Single.Parse(sPartes(0).Trim, CultureInfo.InvariantCulture), Single.Parse(sPartes(1).Trim, CultureInfo.InvariantCulture)}
        End Function

        Private Sub DescartarDocumento()
            Paginas = Nothing
            RaiseEvent DocumentoCambiado(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Builds the document: the report's BeforePrint, then report header, one detail band per
        ''' data row (its BeforePrint raised with the band as sender), report footer; page header
        ''' and footer (and margin bands) on every page, on page 1 the page header after the report
        ''' header.
        ''' </summary>
        Public Sub CreateDocument()
            Dim objDocumento As New List(Of List(Of LineaInforme))
            Paginas = objDocumento
            objPagina = Nothing
            bCabeceraInforme = True
            Recorrer(AddressOf Añadir)
            If objPagina IsNot Nothing Then CerrarPagina()
            If objDocumento.Count = 0 Then objDocumento.Add(New List(Of LineaInforme))
            Paginas = objDocumento
            RaiseEvent DocumentoCambiado(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Writes the document (built first if there is none) as a PDF, one PDF page per page.
        ''' The caller closes the stream.
        ''' </summary>
        Public Sub ExportToPdf(ByVal objFlujo As Stream)
            If Paginas Is Nothing Then CreateDocument()
            XtraPrinting.PdfInforme.Escribir(Me, objFlujo)
        End Sub

        ''' <summary>
        ''' Prints the report's bands in order, handing each band's lines to the given sink.
        ''' </summary>
        Private Sub Recorrer(ByVal objDestino As Action(Of List(Of LineaInforme)))
            nFilaActual = 0
            If Not LanzarBeforePrint() Then Return
            objDestino(ImprimirBanda(Banda(Of ReportHeaderBand)(), True))
            If bCabeceraInforme Then
                bCabeceraInforme = False
                If objPagina IsNot Nothing AndAlso Paginas.Count = 0 Then objDestino(ImprimirBanda(Banda(Of PageHeaderBand)(), True))
            End If
            If objTabla Is Nothing Then
                objDestino(ImprimirBanda(Banda(Of DetailBand)(), True))
            Else
                For nFila As Integer = 0 To objTabla.Rows.Count - 1
                    nFilaActual = nFila
                    objDestino(ImprimirBanda(Banda(Of DetailBand)(), True))
                Next
            End If
            objDestino(ImprimirBanda(Banda(Of ReportFooterBand)(), True))
            nFilaActual = 0
        End Sub

        ''' <summary>
        ''' The lines of this report printed inside another one (no page bands).
        ''' </summary>
        Friend Function LineasSubinforme() As List(Of LineaInforme)
            Dim objLineas As New List(Of LineaInforme)
            Recorrer(AddressOf objLineas.AddRange)
            Return objLineas
        End Function

        Private Function Banda(Of T As Band)() As Band
            Return Bands.OfType(Of T)().FirstOrDefault()
        End Function

        Friend ReadOnly Property AnchoPt As Single
            Get
                Return PageWidth * PUNTOS
            End Get
        End Property

        Friend ReadOnly Property AltoPt As Single
            Get
                Return PageHeight * PUNTOS
            End Get
        End Property

        Friend ReadOnly Property MargenIzquierdoPt As Single
            Get
                Return Margins.Left * PUNTOS
            End Get
        End Property

        Friend ReadOnly Property MargenSuperiorPt As Single
            Get
                Return Margins.Top * PUNTOS
            End Get
        End Property

        Private ReadOnly Property LineasPorPagina As Integer
            Get
                Return Math.Max(1, CInt(Math.Floor((AltoPt - (Margins.Top + Margins.Bottom) * PUNTOS) / ALTO_LINEA)))
            End Get
        End Property

        Private ReadOnly Property CaracteresPorLinea As Integer
            Get
                Return Math.Max(10, CInt(Math.Floor((AnchoPt - (Margins.Left + Margins.Right) * PUNTOS) / ANCHO_LETRA)))
            End Get
        End Property

        ''' <summary>
        ''' Adds lines to the current page (cut to the page width), starting a page when it is full.
        ''' </summary>
        Private Sub Añadir(ByVal objLineas As List(Of LineaInforme))
            Dim nAncho As Integer = CaracteresPorLinea
            For Each objLinea As LineaInforme In objLineas
                Dim sResto As String = objLinea.Texto
                Dim nInicio As Integer = 0
                Do
                    If objPagina Is Nothing Then NuevaPagina()
                    If nLibres <= 0 Then
                        CerrarPagina()
                        NuevaPagina()
                    End If
                    Dim nCorte As Integer = sResto.Length
                    If nCorte > nAncho Then
                        nCorte = sResto.LastIndexOf(" "c, nAncho)
                        If nCorte <= 0 Then nCorte = nAncho
                    End If
                    objPagina.Add(New LineaInforme(sResto.Substring(0, nCorte).TrimEnd(), objLinea.Fondo, objLinea.Campos, -nInicio))
                    nLibres -= 1
                    nInicio += sResto.Length - sResto.Substring(nCorte).TrimStart().Length
                    sResto = sResto.Substring(nCorte).TrimStart()
                Loop While sResto <> ""
            Next
        End Sub

        Private Sub NuevaPagina()
            objPagina = New List(Of LineaInforme)
            objPagina.AddRange(ImprimirBanda(Banda(Of TopMarginBand)(), True))
            If Not bCabeceraInforme OrElse Paginas.Count > 0 Then objPagina.AddRange(ImprimirBanda(Banda(Of PageHeaderBand)(), True))
            ' Room left once the page footer is kept free.
            Dim nPie As Integer = ImprimirBanda(Banda(Of PageFooterBand)(), False).Count + ImprimirBanda(Banda(Of BottomMarginBand)(), False).Count
            nLibres = Math.Max(1, LineasPorPagina - objPagina.Count - nPie)
        End Sub

        Private Sub CerrarPagina()
            Dim objPie As New List(Of LineaInforme)
            objPie.AddRange(ImprimirBanda(Banda(Of PageFooterBand)(), True))
            objPie.AddRange(ImprimirBanda(Banda(Of BottomMarginBand)(), True))
            ' The footer goes to the bottom of the page.
            Do While objPagina.Count + objPie.Count < LineasPorPagina
                objPagina.Add(New LineaInforme("", Color.Transparent))
            Loop
            objPagina.AddRange(objPie)
            Paginas.Add(objPagina)
            objPagina = Nothing
        End Sub

        ''' <summary>
        ''' The lines of one band: its visible controls top to bottom, those at the same height on
        ''' one line at their column, then the lines (indented) of the visible subreports at that
        ''' height. Without bEventos no BeforePrint is raised and subreports are left out (used to
        ''' measure).
        ''' </summary>
        Private Function ImprimirBanda(ByVal objBanda As Band, ByVal bEventos As Boolean) As List(Of LineaInforme)
            Dim objLineas As New List(Of LineaInforme)
            If objBanda Is Nothing OrElse Not objBanda.Visible Then Return objLineas
            If bEventos AndAlso Not objBanda.LanzarBeforePrint() Then Return objLineas

            Dim objControles As New List(Of Tuple(Of Single, Single, XRControl))
            Recolectar(objBanda, 0, 0, objControles)
            Dim sLinea As New StringBuilder
            Dim lstCampos As New List(Of CampoEditable)
            Dim bLinea, bSubinformes As Boolean
            Dim nAltura As Single
            Dim objSubLineas As New List(Of LineaInforme)
            For Each objElemento In objControles.OrderBy(Function(c) c.Item1).ThenBy(Function(c) c.Item2)
                Dim objControl As XRControl = objElemento.Item3
                ' A new row when the control sits lower than half a line below the current one:
                ' the row's text goes out, then the lines of the row's subreports.
                If (bLinea OrElse bSubinformes) AndAlso objElemento.Item1 - nAltura > ALTO_LINEA / PUNTOS / 2 Then
                    If bLinea Then objLineas.Add(New LineaInforme(sLinea.ToString.TrimEnd(), objBanda.BackColor, lstCampos, 0))
                    objLineas.AddRange(objSubLineas)
                    sLinea.Clear()
                    lstCampos.Clear()
                    objSubLineas.Clear()
                    bLinea = False
                    bSubinformes = False
                End If
                If Not bLinea AndAlso Not bSubinformes Then nAltura = objElemento.Item1
                If TypeOf objControl Is XRSubreport Then
                    Dim objSub As XtraReport = CType(objControl, XRSubreport).ReportSource
                    If bEventos AndAlso objSub IsNot Nothing Then
                        For Each objLinea As LineaInforme In objSub.LineasSubinforme()
                            objSubLineas.Add(New LineaInforme("    " & objLinea.Texto, objLinea.Fondo, objLinea.Campos, 4))
                        Next
                    End If
                    bSubinformes = True
                Else
                    Dim nColumna As Integer = CInt(objElemento.Item2 * PUNTOS / ANCHO_LETRA)
                    If sLinea.Length < nColumna Then
                        sLinea.Append(" "c, nColumna - sLinea.Length)
                    ElseIf bLinea Then
                        sLinea.Append("  ")
                    End If
                    Dim sTexto As String = If(objControl.TextoImpreso(), "").Replace(vbCrLf, " ").Replace(vbLf, " ").Replace(vbCr, " ")
                    Dim objEtiqueta As XRLabel = TryCast(objControl, XRLabel)
                    If objEtiqueta IsNot Nothing AndAlso objEtiqueta.EditOptions.Enabled Then
                        lstCampos.Add(New CampoEditable With {.Columna = sLinea.Length, .Largo = sTexto.Length, .Editor = objEtiqueta.EditOptions.EditorName})
                    End If
                    sLinea.Append(sTexto)
                    bLinea = True
                End If
            Next
            If bLinea Then objLineas.Add(New LineaInforme(sLinea.ToString.TrimEnd(), objBanda.BackColor, lstCampos, 0))
            objLineas.AddRange(objSubLineas)
            Return objLineas
        End Function

        ''' <summary>
        ''' Visible printable controls with their top and left inside the band; a control holding
        ''' controls gives its children instead.
        ''' </summary>
        Private Sub Recolectar(ByVal objPadre As XRControl, ByVal nArriba As Single, ByVal nIzquierda As Single, ByVal objLista As List(Of Tuple(Of Single, Single, XRControl)))
            For Each objControl As XRControl In objPadre.Controls
                If Not objControl.Visible Then Continue For
                If objControl.Controls.Count > 0 AndAlso Not TypeOf objControl Is XRSubreport Then
                    Recolectar(objControl, nArriba + objControl.TopF, nIzquierda + objControl.LeftF, objLista)
                Else
                    objLista.Add(Tuple.Create(nArriba + objControl.TopF, nIzquierda + objControl.LeftF, objControl))
                End If
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Prints a report. A printer is a device: each print job is written as a numbered PDF
    ''' (trabajo_0001.pdf, ...) into the print folder, the appSettings key "CarpetaImpresora" of the
    ''' program's configuration, or the working folder's "impresora" folder when it is not set.
    ''' </summary>
    Public Class ReportPrintTool
        Private objInforme As XtraReport

        Public Sub New(ByVal report As XtraReport)
            objInforme = report
        End Sub

        Public Sub Print()
            Dim sCarpeta As String = System.Configuration.ConfigurationManager.AppSettings("CarpetaImpresora")
            If String.IsNullOrEmpty(sCarpeta) Then sCarpeta = Path.Combine(Directory.GetCurrentDirectory(), "impresora")
            Directory.CreateDirectory(sCarpeta)

            Dim nTrabajo As Integer = 0
            For Each sArchivo As String In Directory.GetFiles(sCarpeta, "trabajo_*.pdf")
                Dim nNumero As Integer
                If Integer.TryParse(Path.GetFileNameWithoutExtension(sArchivo).Substring(8), nNumero) Then nTrabajo = Math.Max(nTrabajo, nNumero)
            Next
            Using objFlujo As New FileStream(Path.Combine(sCarpeta, String.Format("trabajo_{0:0000}.pdf", nTrabajo + 1)), FileMode.CreateNew)
                objInforme.ExportToPdf(objFlujo)
            End Using
        End Sub
    End Class

End Namespace
