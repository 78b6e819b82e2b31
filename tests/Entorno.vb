
' El módulo guarda estado compartido (modInformes.report, c:\Temp\tmpReport.repx...): una prueba cada vez.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lo que hace el ERP al arrancar, una vez para todas las pruebas: la SQL de pruebas (sustituto de
''' SQL Server) sobre una base nueva de sql/Informes.sql y tests/datos.sql, modInformes.Cn abierta y
''' entregada a Funciones, y la carpeta de trabajo donde caen los c:\Temp\... del módulo.
''' </summary>
Public Class Entorno
    Implements IDisposable

    ''' <summary>Carpetas de App.config (impresora y recogida del correo) y de trabajo.</summary>
    Public Const sCarpeta As String = "/tmp/informes-pruebas"
    Public Const sCorreo As String = sCarpeta & "/correo"
    Public Const sImpresora As String = sCarpeta & "/impresora"
    Public Const sTrabajo As String = sCarpeta & "/trabajo"

    Private prcServidor As Process

    Public Sub New()
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("es-ES")
        If Directory.Exists(sCarpeta) Then Directory.Delete(sCarpeta, True)
        Directory.CreateDirectory(sCorreo)
        Directory.CreateDirectory(sTrabajo)
        ' La raíz del repositorio, subiendo desde la carpeta de las pruebas (xunit puede ejecutar una copia).
        Dim sRaiz As String = New Uri(GetType(Entorno).Assembly.CodeBase).LocalPath
        Do Until sRaiz Is Nothing OrElse File.Exists(Path.Combine(sRaiz, "Informes.sln"))
            sRaiz = Path.GetDirectoryName(sRaiz)
        Loop
        ' Mono toma c:\Temp\x como un nombre de fichero de la carpeta actual.
        Environment.CurrentDirectory = sTrabajo
        Dim objEscucha As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objEscucha.Start()
        Dim nPuerto As Integer = CType(objEscucha.LocalEndpoint, Net.IPEndPoint).Port
        objEscucha.Stop()

        Dim objInicio As New ProcessStartInfo("dotnet", String.Format("""{0}"" {1} ""{2}"" ""{3}""",
            Path.Combine(sRaiz, "stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll"), nPuerto, sCarpeta & "/pruebas.db", Path.Combine(sRaiz, "tests/datos.sql")))
        objInicio.UseShellExecute = False
        objInicio.RedirectStandardOutput = True
        Dim evtListo As New ManualResetEvent(False)
        prcServidor = New Process With {.StartInfo = objInicio}
        AddHandler prcServidor.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing AndAlso e.Data.Contains("escuchando") Then evtListo.Set()
        prcServidor.Start()
        prcServidor.BeginOutputReadLine()
        If Not evtListo.WaitOne(120000) Then Throw New TimeoutException("La SQL de pruebas no arrancó.")

        modInformes.Cn.ConnectionString = "Data Source=127.0.0.1," & nPuerto & ";Initial Catalog=Informes;User ID=sa;Password=x"
        modInformes.Cn.Open()
        objFunciones.Cn = modInformes.Cn
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        modInformes.Cn.Close()
        If Not prcServidor.HasExited Then prcServidor.Kill()
    End Sub
End Class

<CollectionDefinition("Informes")>
Public Class ColeccionInformes
    Implements ICollectionFixture(Of Entorno)
End Class

''' <summary>Mensajes del módulo: se anotan y se contesta lo preparado (Aceptar si no hay nada).</summary>
Public Class clsMsgBoxPrueba
    Inherits clsMsgBoxVoz

    Public lstMensajes As New List(Of String)
    Public colRespuestas As New Queue(Of MsgBoxResult)

    Public Overrides Function Show(ByVal sMensaje As String, ByVal bVoz As Boolean, ByVal oSiNo As Object, ByVal bSiNoCancelar As Boolean, ByVal sTitulo As String, ByVal sAux As String) As MsgBoxResult
        lstMensajes.Add(sMensaje)
        If colRespuestas.Count > 0 Then Return colRespuestas.Dequeue()
        Return MsgBoxResult.Ok
    End Function

    Public Overrides Sub Alerta(ByVal sMensaje As String, ByVal oImagen As Object)
        lstMensajes.Add(sMensaje)
    End Sub
End Class

''' <summary>
''' Base de las pruebas: usuario 1 (Ana) con la configuración de tests/datos.sql, mensajes
''' registrados, y las ventanas modales atendidas por un temporizador (lo que haría la persona).
''' </summary>
<Collection("Informes")>
Public MustInherit Class Prueba
    Implements IDisposable

    Protected objMensajes As New clsMsgBoxPrueba
    Private WithEvents tmrDialogos As Windows.Forms.Timer
    Private lstDialogos As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private frmEsperando As Form
    ''' <summary>El primer fallo dentro de una ventana modal; la prueba falla con él al terminar.</summary>
    Private exFallo As Exception
    Private nEsperas As Integer

    Public Sub New()
        ' Cada prueba empieza sin los ficheros que otra dejó abiertos hasta su finalización
        ' (frmEnviarEmail.ProcessPdf no cierra el FileStream del PDF que escribe).
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        objConfiguracion = New Configuraciones
        objConfiguracion.struConfiUsuarios.RutaPDF = "C:\Temp"
        objConfiguracion.struConfiUsuarios.UsuarioEmpresa = True
        objConfiguracion.struConfiGeneral.NombreEmpresa = "Pruebas S.L."
        objConfiguracion.struConfiGeneral.NoImprimirCerosDetail = True
        objConfiguracion.struConfiGeneral.ImpClausulas = True
        objFunciones.UsuarioNum = 1
        objFunciones.Usuario = "Ana"
        modInformes.objMsgBoxVoz = objMensajes
        objFunciones.objMsgBoxVoz = objMensajes
        objInformes.struDatosEnvioEmail = Nothing
    End Sub

    ''' <summary>Cuando se abra modal una ventana de tipo T, hace accion y la cierra si sigue abierta.</summary>
    Protected Sub AlAbrir(Of T As Form)(ByVal accion As Action(Of T))
        lstDialogos.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(frm) accion(CType(frm, T))))
        Vigilar()
    End Sub

    ''' <summary>Arranca (en el hilo de la prueba) el temporizador que atiende las ventanas modales.</summary>
    Protected Sub Vigilar()
        If tmrDialogos Is Nothing Then
            tmrDialogos = New Windows.Forms.Timer With {.Interval = 100}
            tmrDialogos.Start()
        End If
    End Sub

    ''' <summary>En el próximo diálogo de archivo (o InputBox) escribe sTexto y pulsa su botón de aceptar.</summary>
    Protected Sub Escribir(ByVal sTexto As String)
        AlAbrir(Of Form)(Sub(frm)
                             For Each ctl As Control In frm.Controls
                                 If TypeOf ctl Is TextBox OrElse (TypeOf ctl Is ComboBox AndAlso CType(ctl, ComboBox).DropDownStyle = ComboBoxStyle.DropDown) Then ctl.Text = sTexto
                             Next
                             CType(frm.AcceptButton, Button).PerformClick()
                         End Sub)
    End Sub

    Private Sub tmrDialogos_Tick(sender As Object, e As EventArgs) Handles tmrDialogos.Tick
        Dim frmArriba As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal AndAlso f.IsHandleCreated)
        If frmArriba Is Nothing Then Return
        If lstDialogos.Count > 0 AndAlso lstDialogos(0).Key.IsInstanceOfType(frmArriba) Then
            Dim accion As Action(Of Form) = lstDialogos(0).Value
            lstDialogos.RemoveAt(0)
            ' Fuera del Tick: el temporizador no vuelve a saltar mientras dura su Tick, y la acción
            ' puede abrir otra ventana modal que también hay que atender.
            frmArriba.BeginInvoke(New MethodInvoker(Sub()
                                                        Try
                                                            accion(frmArriba)
                                                        Catch ex As Exception
                                                            If exFallo Is Nothing Then exFallo = ex
                                                        End Try
                                                        If Not frmArriba.IsDisposed AndAlso frmArriba.Visible Then frmArriba.Close()
                                                    End Sub))
        ElseIf frmArriba Is frmEsperando Then
            ' Una ventana que nadie espera se cierra a los 10 s y queda anotada.
            nEsperas += 1
            If nEsperas > 100 Then
                If exFallo Is Nothing Then exFallo = New InvalidOperationException("Ventana inesperada: " & frmArriba.Text)
                frmArriba.Close()
            End If
        Else
            frmEsperando = frmArriba
            nEsperas = 0
        End If
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        If tmrDialogos IsNot Nothing Then tmrDialogos.Dispose()
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            frm.Close()
        Next
        If exFallo IsNot Nothing Then Throw New Exception("Fallo en una ventana modal", exFallo)
    End Sub

    ''' <summary>Lo que pasa al pulsar o elegir: el manejador privado sMetodo del formulario (o cualquier método privado).</summary>
    Protected Shared Function Llamar(ByVal obj As Object, ByVal sMetodo As String, ParamArray args() As Object) As Object
        Dim mi As MethodInfo = obj.GetType().GetMethod(sMetodo, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Try
            Return mi.Invoke(obj, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Un control privado del formulario (Private WithEvents).</summary>
    Protected Shared Function Privado(Of T)(ByVal obj As Object, ByVal sNombre As String) As T
        Return CType(obj.GetType().GetProperty(sNombre, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(obj), T)
    End Function

    ''' <summary>Pulsa, como la persona, el botón con título sTitulo del panel de navegación (falla si no se ve).</summary>
    Protected Shared Sub PulsarBoton(ByVal pane As DevExpress.XtraBars.Navigation.TileNavPane, ByVal sTitulo As String)
        Dim btn As Button = pane.Controls.OfType(Of Button).Single(Function(b) b.Text = sTitulo AndAlso b.Visible)
        btn.PerformClick()
    End Sub

    ''' <summary>Para pulsar un manejador: (sender, e) vacíos.</summary>
    Protected Shared Sub Pulsar(ByVal frm As Object, ByVal sManejador As String)
        Llamar(frm, sManejador, Nothing, Nothing)
    End Sub

    ''' <summary>El visor como lo prepara el ERP para un documento.</summary>
    Protected Shared Function Visor(ByVal sGrupo As String, ByVal sWhere As String, Optional ByVal sNumDoc As String = "") As frmVisorInfoNew
        Dim frm As New frmVisorInfoNew
        frm.sGrupo = sGrupo
        frm.sWhere = sWhere
        frm.sNumDoc = sNumDoc
        frm.sOrden = ""
        Return frm
    End Function

    ''' <summary>Los formatos que ofrece el combo "Formatos" del visor.</summary>
    Protected Shared Function Formatos(ByVal v As frmVisorInfoNew) As List(Of String)
        Return CType(v.slueFormatos.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("sNombreReport"))).ToList()
    End Function

    Protected Shared Function Valor(ByVal sSql As String) As Object
        Return objFunciones.LlenarDataTable(sSql, False, Nothing).Rows(0)(0)
    End Function

    Protected Shared Function Filas(ByVal sSql As String) As List(Of String)
        Return objFunciones.LlenarDataTable(sSql, False, Nothing).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToList()
    End Function

    ''' <summary>
    ''' Contenido de cada página de un PDF (con el de sus plantillas importadas) como texto:
    ''' se leen sus textos "(...) Tj" y sus colores de relleno "r g b rg".
    ''' </summary>
    Protected Shared Function ContenidoPdf(ByVal sRuta As String) As List(Of String)
        Dim objLector As New iTextSharp.text.pdf.PdfReader(sRuta)
        Dim lstPaginas As New List(Of String)
        For nPagina As Integer = 1 To objLector.NumberOfPages
            Dim sContenido As String = Text.Encoding.GetEncoding(1252).GetString(objLector.GetPageContent(nPagina))
            Dim objRecursos = objLector.GetPageN(nPagina).GetAsDict(iTextSharp.text.pdf.PdfName.Resources)
            Dim objFormas = If(objRecursos Is Nothing, Nothing, objRecursos.GetAsDict(iTextSharp.text.pdf.PdfName.Xobject))
            If objFormas IsNot Nothing Then
                For Each objNombre In objFormas.Keys
                    Dim objForma = TryCast(iTextSharp.text.pdf.PdfReader.GetPdfObject(objFormas.Get(objNombre)), iTextSharp.text.pdf.PrStream)
                    If objForma IsNot Nothing Then sContenido &= vbLf & Text.Encoding.GetEncoding(1252).GetString(iTextSharp.text.pdf.PdfReader.GetStreamBytes(objForma))
                Next
            End If
            lstPaginas.Add(sContenido)
        Next
        objLector.Close()
        Return lstPaginas
    End Function

    ''' <summary>Los textos de cada página de un PDF, uno por línea.</summary>
    Protected Shared Function PaginasPdf(ByVal sRuta As String) As List(Of String)
        Return ContenidoPdf(sRuta).Select(Function(sPagina) String.Join(vbLf,
            Text.RegularExpressions.Regex.Matches(sPagina, "\(((?:\\.|[^\\)])*)\)\s*Tj").Cast(Of Text.RegularExpressions.Match).Select(
                Function(m) Text.RegularExpressions.Regex.Replace(m.Groups(1).Value, "\\(.)", "$1")))).ToList()
    End Function

    ''' <summary>Trabajos de la impresora (carpeta de App.config), en orden.</summary>
    Protected Shared Function Trabajos() As List(Of String)
        If Not Directory.Exists(Entorno.sImpresora) Then Return New List(Of String)
        Return Directory.GetFiles(Entorno.sImpresora, "trabajo_*.pdf").OrderBy(Function(s) s).ToList()
    End Function
End Class
