''' <summary>
''' Arranque de ejemplo: hace la parte del ERP anfitrión (conexión, usuario, configuración) y abre
''' el diálogo del módulo Informes que se pide en la línea de órdenes.
''' </summary>
Module modEjemplo

    ''' <summary>
    ''' The first argument picks the dialog, and the rest are read by position, e.g. "formato
    ''' Factura Ventas AlbClientes A-7 12 directo" gives report Factura, group Ventas, table
    ''' AlbClientes, number A-7, code 12 and direct mode.
    ''' </summary>
    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        ' Configuración regional española, como los usuarios del ERP: las fechas llegan a la SQL como dd/mm/aaaa.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("es-ES")

        ' With no arguments only the usage line is printed, and the method returns before any
        ' connection is opened.
        If args.Length = 0 Then
            Console.WriteLine("Uso: Ejemplo listados <grupo> | formato <informe> <grupo> <tabla> <numdoc> <codigo> [directo] | abrir | clasificar <informe> | eliminar | exportar | importar")
            Exit Sub
        End If

        ' One connection is opened here and the same object is given to objFunciones, so the
        ' queries in EntrarUsuario and the dialogs below run on it.
        modInformes.Cn.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings("Informes").ConnectionString
        modInformes.Cn.Open()
        objFunciones.Cn = modInformes.Cn

        CrearCarpetaCorreo()
        ' EntrarUsuario needs the connection already open; the user number comes from the
        ' "Usuario" app setting.
        EntrarUsuario(CInt(System.Configuration.ConfigurationManager.AppSettings("Usuario")))

        ' LCase makes the command word case-insensitive: "Listados" and "LISTADOS" both reach the
        ' first case.
        Select Case LCase(args(0))
            Case "listados"
                Dim frmListados As New frmInformesList(args(1))
                frmListados.ShowDialog()
            Case "formato"
                ' The length check lets the seventh argument be left out; any word there other
                ' than "directo" counts as not direct.
                Dim bDirecto As Boolean = args.Length > 6 AndAlso LCase(args(6)) = "directo"
                Dim sTabla As String = args(3)
                ' The document data is kept in struDatosEnvioEmail for a later e-mail send; CLng
                ' throws if the code argument is not numeric.
                objInformes.struDatosEnvioEmail.sTablaDoc = sTabla
                objInformes.struDatosEnvioEmail.sNumDoc = args(4)
                objInformes.struDatosEnvioEmail.nCodigoCliPro = CLng(args(5))
                objInformes.struDatosEnvioEmail.bAlquiler = False
                Dim frmVisor As New frmVisorInfoNew
                frmVisor.sGrupo = args(2)
                frmVisor.sNumDoc = args(4)
                ' Table "AlbClientes" and number "A'1" give WHERE
                ' AlbClientes.strNumAlbaran='A''1'; the doubled apostrophe keeps the quote inside
                ' the literal.
                frmVisor.sWhere = "WHERE " & sTabla & "." & CampoNumDoc(sTabla) & "='" & Replace(args(4), "'", "''") & "'"
                frmVisor.sOrden = ""
                frmVisor.MuestraFormato(args(1), bDirecto, args(2))
            Case "abrir"
                Dim frmAbrir As New frmAbrirInfor
                frmAbrir.ShowDialog()
                ' Prints sNomInforme as it stands once the dialog has closed.
                Console.WriteLine(sNomInforme)
            Case "clasificar"
                Dim frmClasi As New frmClasificar
                frmClasi.sNombreInforme = args(1)
                ' The stored SQL is read first, so LlenaCampos gets its fields before
                ' CrearConsulta builds the query and the dialog opens.
                frmClasi.LlenaCampos(SqlDelInforme(args(1)))
                frmClasi.CrearConsulta()
                frmClasi.ShowDialog()
            Case "eliminar"
                Dim frmEliminar As New frmEliminarInformes
                frmEliminar.ShowDialog()
            Case "exportar"
                Dim frmExportar As New frmExportaInfo
                frmExportar.ShowDialog()
            Case "importar"
                Dim frmImportar As New frmImportaInfo
                frmImportar.ShowDialog()
            Case Else
                ' An unknown command only prints a message, and the connection is still closed
                ' below.
                Console.WriteLine("Orden desconocida: " & args(0))
        End Select

        modInformes.Cn.Close()
    End Sub

    ''' <summary>
    ''' Número y nombre del usuario, y su configuración y la general, como al entrar en el ERP.
    ''' </summary>
    Private Sub EntrarUsuario(ByVal nUsuario As Integer)
        ' The query is parameterised; only the first row is read, and if no row matches, the user
        ' fields keep their previous values.
        Using cmdUsuario As New SqlCommand("SELECT strUsuario, bNoVerPrecios, RutaPDF, UsuarioEmpresa FROM ConfiguracionUsuarios WHERE numIdUsuario=@numIdUsuario", modInformes.Cn)
            cmdUsuario.Parameters.AddWithValue("@numIdUsuario", nUsuario)
            Using drUsuario As SqlDataReader = cmdUsuario.ExecuteReader()
                If drUsuario.Read() Then
                    objFunciones.UsuarioNum = nUsuario
                    objFunciones.Usuario = objFunciones.QuitarNulo(drUsuario("strUsuario"))
                    objConfiguracion.struConfiUsuarios.bNoVerPrecios = objFunciones.QuitarNuloN(drUsuario("bNoVerPrecios"))
                    objConfiguracion.struConfiUsuarios.RutaPDF = objFunciones.QuitarNulo(drUsuario("RutaPDF"))
                    objConfiguracion.struConfiUsuarios.UsuarioEmpresa = objFunciones.QuitarNuloN(drUsuario("UsuarioEmpresa"))
                End If
            End Using
        End Using

        ' ConfiguracionGeneral is read with no filter, and only its first row is used.
        Using cmdGeneral As New SqlCommand("SELECT NombreEmpresa, NoImprimirCerosDetail, ImpClausulas FROM ConfiguracionGeneral", modInformes.Cn)
            Using drGeneral As SqlDataReader = cmdGeneral.ExecuteReader()
                If drGeneral.Read() Then
                    objConfiguracion.struConfiGeneral.NombreEmpresa = objFunciones.QuitarNulo(drGeneral("NombreEmpresa"))
                    objConfiguracion.struConfiGeneral.NoImprimirCerosDetail = objFunciones.QuitarNuloN(drGeneral("NoImprimirCerosDetail"))
                    objConfiguracion.struConfiGeneral.ImpClausulas = objFunciones.QuitarNuloN(drGeneral("ImpClausulas"))
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' La SQL guardada del informe, de la que frmClasificar saca los campos.
    ''' </summary>
    Private Function SqlDelInforme(ByVal sNombre As String) As String
        Using cmdInforme As New SqlCommand("SELECT sSql FROM InformesNew WHERE sNombreReport=@sNombreReport", modInformes.Cn)
            cmdInforme.Parameters.AddWithValue("@sNombreReport", sNombre)
            ' The stored SQL keeps ´ in place of apostrophes, so WHERE x=´A´ comes back as WHERE
            ' x='A'.
            Return Replace(objFunciones.QuitarNulo(cmdInforme.ExecuteScalar()), "´", "'")
        End Using
    End Function

    ''' <summary>
    ''' Columna del número de documento de cada tabla de documentos.
    ''' </summary>
    Private Function CampoNumDoc(ByVal sTabla As String) As String
        ' Client and supplier tables share one column per document type; any other name, e.g.
        ' "FacClientes", falls to strNumFactura.
        Select Case sTabla
            Case "PreClientes", "PreProveedores"
                Return "strNumPresupuesto"
            Case "PedClientes", "PedProveedores"
                Return "strNumPedido"
            Case "AlbClientes", "AlbProveedores"
                Return "strNumAlbaran"
            Case "OrdenReparacion"
                Return "strNumOrden"
            Case Else
                Return "strNumFactura"
        End Select
    End Function

    ''' <summary>
    ''' El correo se deja en la carpeta de recogida de app.config, que debe existir.
    ''' </summary>
    Private Sub CrearCarpetaCorreo()
        ' GetSection gives Nothing when app.config has no smtp section; CreateDirectory also
        ' succeeds when the folder already exists.
        Dim objSmtp As System.Net.Configuration.SmtpSection = System.Configuration.ConfigurationManager.GetSection("system.net/mailSettings/smtp")
        If objSmtp IsNot Nothing AndAlso objSmtp.SpecifiedPickupDirectory.PickupDirectoryLocation <> "" Then
            Directory.CreateDirectory(objSmtp.SpecifiedPickupDirectory.PickupDirectoryLocation)
        End If
    End Sub

End Module
