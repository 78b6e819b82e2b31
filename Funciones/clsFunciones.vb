''' <summary>
''' Funciones generales del ERP: acceso a datos sobre la conexión que entrega el programa
''' principal (objFunciones.Cn = Cn), altas/modificaciones/lecturas de registros a partir de los
''' controles de un formulario cuyo Tag es el nombre del campo, y utilidades de texto y archivos.
''' El SQL que escribe esta clase lleva los valores como SqlParameter; el SQL que recibe se
''' ejecuta tal cual.
''' </summary>
Public Class clsFunciones

    ' Conexión y mensajes compartidos por todas las instancias (clsDesignerGridBand usa la suya).
    Private Shared mcnConexion As SqlConnection
    Private Shared mobjMensajes As clsMsgBoxVoz = New clsMsgBoxVoz

    Public Usuario As String = ""
    Public UsuarioNum As Integer

    ''' <summary>Conexión del programa principal; las funciones la abren si está cerrada.</summary>
    Public Property Cn As SqlConnection
        Get
            Return mcnConexion
        End Get
        Set(value As SqlConnection)
            mcnConexion = value
        End Set
    End Property

    ''' <summary>Mensajes de error de las altas, modificaciones y bajas.</summary>
    Public Property objMsgBoxVoz As clsMsgBoxVoz
        Get
            Return mobjMensajes
        End Get
        Set(value As clsMsgBoxVoz)
            mobjMensajes = value
        End Set
    End Property

#Region "Datos"

    Private Function Conexion(ByVal cnConexion As SqlConnection) As SqlConnection
        If cnConexion Is Nothing Then cnConexion = mcnConexion
        If cnConexion Is Nothing Then Throw New InvalidOperationException("No hay conexión con la base de datos.")
        If cnConexion.State <> ConnectionState.Open Then cnConexion.Open()
        Return cnConexion
    End Function

    Private Shared Function NombreSql(ByVal sNombre As String) As String
        Return "[" & Trim(sNombre).Replace("]", "]]") & "]"
    End Function

    Public Function LlenarDataTable(ByVal sSql As String, ByVal bCerrarConexion As Boolean, ByVal cnConexion As SqlConnection) As DataTable
        Dim dtDatos As New DataTable
        Dim cnUsar As SqlConnection = Conexion(cnConexion)
        Using daDatos As New SqlDataAdapter(sSql, cnUsar)
            daDatos.Fill(dtDatos)
        End Using
        If bCerrarConexion Then cnUsar.Close()
        Return dtDatos
    End Function

    Public Function LlenarDataSet(ByVal sSql As String) As DataSet
        Dim dsDatos As New DataSet
        Using daDatos As New SqlDataAdapter(sSql, Conexion(Nothing))
            daDatos.Fill(dsDatos)
        End Using
        Return dsDatos
    End Function

    ''' <summary>Ejecuta sSql tal cual y devuelve las filas afectadas.</summary>
    Public Function ExecuteSql(ByVal sSql As String, ByVal bCerrarConexion As Boolean, ByVal cnConexion As SqlConnection) As Integer
        Dim nFilas As Integer
        Dim cnUsar As SqlConnection = Conexion(cnConexion)
        Using cmdSql As New SqlCommand(sSql, cnUsar)
            nFilas = cmdSql.ExecuteNonQuery()
        End Using
        If bCerrarConexion Then cnUsar.Close()
        Return nFilas
    End Function

    Private Function EjecutarConParametros(ByVal sSql As String, ByVal lstValores As List(Of Object)) As Integer
        Using cmdSql As New SqlCommand(sSql, Conexion(Nothing))
            AñadirParametros(cmdSql, lstValores)
            Return cmdSql.ExecuteNonQuery()
        End Using
    End Function

    Private Shared Sub AñadirParametros(ByVal cmdSql As SqlCommand, ByVal lstValores As List(Of Object))
        For i As Integer = 0 To lstValores.Count - 1
            Dim oValor As Object = lstValores(i)
            If oValor Is Nothing Then oValor = DBNull.Value
            cmdSql.Parameters.AddWithValue("@p" & i, oValor)
        Next
    End Sub

    ''' <summary>Valor de una clave convertido al tipo indicado, para pasarlo como parámetro.</summary>
    Private Shared Function ValorTipado(ByVal oValor As Object, ByVal nTipo As NumTipoDato) As Object
        If oValor Is Nothing OrElse IsDBNull(oValor) Then Return DBNull.Value
        Select Case nTipo
            Case NumTipoDato.Numerico
                If TypeOf oValor Is Boolean Then Return If(CBool(oValor), 1, 0)
                If Not IsNumeric(oValor) Then Return 0
                Dim nValor As Decimal = CDec(oValor)
                If nValor = Decimal.Truncate(nValor) AndAlso nValor <= Long.MaxValue AndAlso nValor >= Long.MinValue Then Return CLng(nValor)
                Return nValor
            Case NumTipoDato.Booleano
                Return CBool(oValor)
            Case Else
                Return CStr(oValor)
        End Select
    End Function

    ''' <summary>MAX(sCampo) + 1 de la tabla; 1 si la tabla está vacía.</summary>
    Public Function ContadorPorMaximo(ByVal sTabla As String, ByVal sCampo As String) As Integer
        Using cmdSql As New SqlCommand("SELECT MAX(" & NombreSql(sCampo) & ") FROM " & NombreSql(sTabla), Conexion(Nothing))
            Dim oMaximo As Object = cmdSql.ExecuteScalar()
            If oMaximo Is Nothing OrElse IsDBNull(oMaximo) Then Return 1
            Return CInt(oMaximo) + 1
        End Using
    End Function

    ''' <summary>
    ''' Devuelve sCampoDevuelto de la fila cuyo sCampoClave vale oValorClave ("", 0 o False si no
    ''' hay ninguna). sCondicion, si no está vacía, se añade con AND tal cual.
    ''' </summary>
    Public Function Vinculo(ByVal sTabla As String, ByVal sCampoDevuelto As String, ByVal sCampoClave As String, ByVal oValorClave As Object,
                            ByVal nTipoClave As NumTipoDato, ByVal nTipoDevuelto As NumTipoDato, ByVal sCondicion As String,
                            ByVal bCerrarConexion As Boolean, ByVal cnConexion As SqlConnection) As Object
        Dim sSql As String = "SELECT " & NombreSql(sCampoDevuelto) & " FROM " & NombreSql(sTabla) & " WHERE " & NombreSql(sCampoClave) & "=@p0"
        If Trim(sCondicion) <> "" Then sSql &= " AND " & sCondicion
        Dim oResultado As Object
        Dim cnUsar As SqlConnection = Conexion(cnConexion)
        Using cmdSql As New SqlCommand(sSql, cnUsar)
            AñadirParametros(cmdSql, New List(Of Object) From {ValorTipado(oValorClave, nTipoClave)})
            oResultado = cmdSql.ExecuteScalar()
        End Using
        If bCerrarConexion Then cnUsar.Close()

        Dim bVacio As Boolean = oResultado Is Nothing OrElse IsDBNull(oResultado)
        Select Case nTipoDevuelto
            Case NumTipoDato.Numerico
                If bVacio Then Return 0
                If TypeOf oResultado Is Boolean Then Return If(CBool(oResultado), 1, 0)
                If IsNumeric(oResultado) Then Return oResultado
                Return Val(oResultado)
            Case NumTipoDato.Booleano
                If bVacio Then Return False
                Return CBool(oResultado)
            Case Else
                If bVacio Then Return ""
                Return CStr(oResultado)
        End Select
    End Function

    ''' <summary>
    ''' Lee las filas de sTabla cuyo sCampo vale oValor. dsDatos (tabla sTabla) y drFila (la
    ''' primera) quedan a Nothing si no hay ninguna.
    ''' </summary>
    Public Function ConsultarRegistroNew(ByVal sTabla As String, ByVal sCampo As String, ByVal oValor As Object, ByVal nTipo As NumTipoDato) As struDatos
        Dim stDatos As struDatos = Nothing
        If oValor Is Nothing OrElse IsDBNull(oValor) Then Return stDatos

        Dim dsDatos As New DataSet
        Using cmdSql As New SqlCommand("SELECT * FROM " & NombreSql(sTabla) & " WHERE " & NombreSql(sCampo) & "=@p0", Conexion(Nothing))
            AñadirParametros(cmdSql, New List(Of Object) From {ValorTipado(oValor, nTipo)})
            Using daDatos As New SqlDataAdapter(cmdSql)
                daDatos.Fill(dsDatos, sTabla)
            End Using
        End Using
        If dsDatos.Tables(sTabla).Rows.Count > 0 Then
            stDatos.dsDatos = dsDatos
            stDatos.drFila = dsDatos.Tables(sTabla).Rows(0)
        End If
        Return stDatos
    End Function

    ''' <summary>
    ''' Borra las filas de sTabla cuyo sCampo vale oValor (texto si sComilla no está vacía,
    ''' número si lo está) y, si se indica, cuyo sCampo2 vale sValor2. True si la orden se ejecutó.
    ''' </summary>
    Public Function Eliminar_Registro(ByVal sTabla As String, ByVal sCampo As String, ByVal oValor As Object, ByVal sComilla As String,
                                      ByVal sCampo2 As String, ByVal sValor2 As String) As Boolean
        Try
            Dim lstValores As New List(Of Object) From {ValorTipado(oValor, If(sComilla = "", NumTipoDato.Numerico, NumTipoDato.Texto))}
            Dim sSql As String = "DELETE FROM " & NombreSql(sTabla) & " WHERE " & NombreSql(sCampo) & "=@p0"
            If Trim(sCampo2) <> "" Then
                sSql &= " AND " & NombreSql(sCampo2) & "=@p1"
                lstValores.Add(sValor2)
            End If
            EjecutarConParametros(sSql, lstValores)
            Return True
        Catch ex As Exception
            objMsgBoxVoz.Show(ex.Message, False, False, False, "", "")
            Return False
        End Try
    End Function

    ''' <summary>Columnas de sTabla (consulta sin filas).</summary>
    Private Function EsquemaTabla(ByVal sTabla As String) As DataTable
        Return LlenarDataTable("SELECT * FROM " & NombreSql(sTabla) & " WHERE 1=0", False, Nothing)
    End Function

    ''' <summary>
    ''' Controles del formulario (a cualquier profundidad) cuyo Tag es el nombre de una columna de
    ''' dtColumnas, con esa columna. Si dos controles nombran la misma columna vale el primero.
    ''' </summary>
    Private Shared Function ControlesEtiquetados(ByVal ctlPadre As Control, ByVal dtColumnas As DataTable) As List(Of KeyValuePair(Of DataColumn, Control))
        Dim lstControles As New List(Of KeyValuePair(Of DataColumn, Control))
        BuscarEtiquetados(ctlPadre, dtColumnas, lstControles)
        Return lstControles
    End Function

    Private Shared Sub BuscarEtiquetados(ByVal ctlPadre As Control, ByVal dtColumnas As DataTable, ByVal lstControles As List(Of KeyValuePair(Of DataColumn, Control)))
        For Each ctl As Control In ctlPadre.Controls
            Dim sCampo As String = If(TypeOf ctl.Tag Is String, Trim(CStr(ctl.Tag)), "")
            If sCampo <> "" AndAlso dtColumnas.Columns.Contains(sCampo) Then
                Dim colCampo As DataColumn = dtColumnas.Columns(sCampo)
                If Not lstControles.Any(Function(par) par.Key Is colCampo) Then
                    lstControles.Add(New KeyValuePair(Of DataColumn, Control)(colCampo, ctl))
                End If
            Else
                BuscarEtiquetados(ctl, dtColumnas, lstControles)
            End If
        Next
    End Sub

    Private Shared Function LeerControl(ByVal ctl As Control) As Object
        If TypeOf ctl Is DevExpress.XtraEditors.CheckEdit Then Return DirectCast(ctl, DevExpress.XtraEditors.CheckEdit).Checked
        If TypeOf ctl Is DevExpress.XtraEditors.DateEdit Then Return DirectCast(ctl, DevExpress.XtraEditors.DateEdit).EditValue
        If TypeOf ctl Is CheckBox Then Return DirectCast(ctl, CheckBox).Checked
        If TypeOf ctl Is DateTimePicker Then Return DirectCast(ctl, DateTimePicker).Value
        Return ctl.Text
    End Function

    Private Sub EscribirControl(ByVal ctl As Control, ByVal oValor As Object)
        Dim bNulo As Boolean = oValor Is Nothing OrElse IsDBNull(oValor)
        If TypeOf ctl Is DevExpress.XtraEditors.CheckEdit Then
            DirectCast(ctl, DevExpress.XtraEditors.CheckEdit).Checked = Not bNulo AndAlso CBool(oValor)
        ElseIf TypeOf ctl Is DevExpress.XtraEditors.DateEdit Then
            DirectCast(ctl, DevExpress.XtraEditors.DateEdit).EditValue = If(bNulo, Nothing, oValor)
        ElseIf TypeOf ctl Is CheckBox Then
            DirectCast(ctl, CheckBox).Checked = Not bNulo AndAlso CBool(oValor)
        ElseIf TypeOf ctl Is DateTimePicker Then
            If Not bNulo Then DirectCast(ctl, DateTimePicker).Value = CDate(oValor)
        Else
            ctl.Text = QuitarNulo(oValor)
        End If
    End Sub

    ''' <summary>Valor de un control convertido al tipo de la columna (DBNull si está vacío).</summary>
    Private Shared Function ValorColumna(ByVal oValor As Object, ByVal tipo As Type) As Object
        If oValor Is Nothing OrElse IsDBNull(oValor) Then Return DBNull.Value
        If tipo Is GetType(String) Then Return CStr(oValor)
        If TypeOf oValor Is String AndAlso Trim(CStr(oValor)) = "" Then Return DBNull.Value
        If tipo Is GetType(Boolean) Then Return CBool(oValor)
        If tipo Is GetType(DateTime) Then Return CDate(oValor)
        If tipo Is GetType(Byte()) OrElse tipo Is GetType(Object) Then Return oValor
        If tipo Is GetType(Guid) Then Return New Guid(CStr(oValor))
        If TypeOf oValor Is Boolean Then oValor = If(CBool(oValor), 1, 0)
        Return Convert.ChangeType(CDec(oValor), tipo)
    End Function

    ''' <summary>
    ''' Inserta en sTabla una fila con los valores de los controles de frm cuyo Tag nombra una
    ''' columna. True si se insertó; si no, muestra el error y devuelve False.
    ''' </summary>
    Public Function Crear_Registro(ByVal frm As Form, ByVal sTabla As String) As Boolean
        Try
            Dim lstControles = ControlesEtiquetados(frm, EsquemaTabla(sTabla))
            If lstControles.Count = 0 Then Throw New InvalidOperationException("El formulario no tiene campos de la tabla " & sTabla & ".")

            Dim lstCampos As New List(Of String)
            Dim lstMarcas As New List(Of String)
            Dim lstValores As New List(Of Object)
            For Each par In lstControles
                lstCampos.Add(NombreSql(par.Key.ColumnName))
                lstMarcas.Add("@p" & lstValores.Count)
                lstValores.Add(ValorColumna(LeerControl(par.Value), par.Key.DataType))
            Next
            Dim sSql As String = "INSERT INTO " & NombreSql(sTabla) & " (" & String.Join(",", lstCampos) & ") VALUES (" & String.Join(",", lstMarcas) & ")"
            Return EjecutarConParametros(sSql, lstValores) > 0
        Catch ex As Exception
            objMsgBoxVoz.Show(ex.Message, False, False, False, "", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Actualiza la fila de sTabla cuyo sCampoClave vale oValorClave (texto si sComilla no está
    ''' vacía) con los valores de los controles etiquetados, salvo la propia clave. True si la fila
    ''' existía y se actualizó.
    ''' </summary>
    Public Function Modificar_Registro(ByVal frm As Form, ByVal sTabla As String, ByVal sCampoClave As String, ByVal oValorClave As Object, ByVal sComilla As String) As Boolean
        Try
            Dim lstControles = ControlesEtiquetados(frm, EsquemaTabla(sTabla))
            Dim lstAsignaciones As New List(Of String)
            Dim lstValores As New List(Of Object)
            For Each par In lstControles
                If String.Compare(par.Key.ColumnName, Trim(sCampoClave), True) <> 0 Then
                    lstAsignaciones.Add(NombreSql(par.Key.ColumnName) & "=@p" & lstValores.Count)
                    lstValores.Add(ValorColumna(LeerControl(par.Value), par.Key.DataType))
                End If
            Next
            If lstAsignaciones.Count = 0 Then Throw New InvalidOperationException("El formulario no tiene campos de la tabla " & sTabla & ".")

            Dim sSql As String = "UPDATE " & NombreSql(sTabla) & " SET " & String.Join(",", lstAsignaciones) &
                                 " WHERE " & NombreSql(sCampoClave) & "=@p" & lstValores.Count
            lstValores.Add(ValorTipado(oValorClave, If(sComilla = "", NumTipoDato.Numerico, NumTipoDato.Texto)))
            If EjecutarConParametros(sSql, lstValores) = 0 Then
                objMsgBoxVoz.Show("El registro no existe.", False, False, False, "", "")
                Return False
            End If
            Return True
        Catch ex As Exception
            objMsgBoxVoz.Show(ex.Message, False, False, False, "", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Pone en los controles etiquetados de frm los valores de la fila nFila de la tabla sTabla
    ''' del DataSet.
    ''' </summary>
    Public Sub CargarDatosNew(ByVal frm As Form, ByVal sTabla As String, ByVal dsDatos As DataSet, ByVal nFila As Integer)
        If dsDatos Is Nothing Then Exit Sub
        Dim dtDatos As DataTable = If(dsDatos.Tables.Contains(sTabla), dsDatos.Tables(sTabla), dsDatos.Tables(0))
        If nFila < 0 OrElse nFila >= dtDatos.Rows.Count Then Exit Sub
        Dim drFila As DataRow = dtDatos.Rows(nFila)
        For Each par In ControlesEtiquetados(frm, dtDatos)
            EscribirControl(par.Value, drFila(par.Key))
        Next
    End Sub

#End Region

#Region "Formularios y rejillas"

    ''' <summary>Prepara un formulario del ERP: ve las teclas antes que sus controles.</summary>
    Public Sub InicializaForm(ByVal frm As Form, ByVal sTitulo As String)
        frm.KeyPreview = True
        If sTitulo <> "" Then frm.Text = sTitulo
    End Sub

    ''' <summary>Libera los controles del formulario al cerrarlo.</summary>
    Public Sub DisposeAll(ByVal frm As Form)
        Dim lstControles As New List(Of Control)
        For Each ctl As Control In frm.Controls
            lstControles.Add(ctl)
        Next
        For Each ctl As Control In lstControles
            ctl.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Al abrir el desplegable de un SearchLookUpEdit deja enfocada la primera fila, para que
    ''' Intro la elija.
    ''' </summary>
    Public Sub sluePopupIntro(ByVal sender As Object, ByVal e As EventArgs)
        Dim slue As DevExpress.XtraEditors.SearchLookUpEdit = TryCast(sender, DevExpress.XtraEditors.SearchLookUpEdit)
        If slue Is Nothing Then Exit Sub
        Dim vista As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(slue.Properties.PopupView, DevExpress.XtraGrid.Views.Grid.GridView)
        If vista IsNot Nothing AndAlso vista.RowCount > 0 AndAlso vista.FocusedRowHandle < 0 Then vista.FocusedRowHandle = 0
    End Sub

    ''' <summary>Agrupa la rejilla por sCampo; nNivel 1 es el primer nivel de agrupación.</summary>
    Public Sub CrearGrupoGRID(ByVal grid As DevExpress.XtraGrid.GridControl, ByVal vista As DevExpress.XtraGrid.Views.Grid.GridView,
                              ByVal sCampo As String, ByVal bExpandir As Boolean, ByVal nNivel As Integer)
        Dim colGrupo As DevExpress.XtraGrid.Columns.GridColumn = vista.Columns(sCampo)
        If colGrupo Is Nothing Then Exit Sub
        colGrupo.GroupIndex = Math.Max(nNivel - 1, 0)
    End Sub

#End Region

#Region "Texto, colores y archivos"

    Public Function QuitarNulo(ByVal oValor As Object) As String
        If oValor Is Nothing OrElse IsDBNull(oValor) Then Return ""
        Return oValor.ToString()
    End Function

    Public Function QuitarNuloN(ByVal oValor As Object) As Double
        If oValor Is Nothing OrElse IsDBNull(oValor) Then Return 0
        If TypeOf oValor Is Boolean OrElse IsNumeric(oValor) Then Return CDbl(oValor)
        Return 0
    End Function

    ''' <summary>
    ''' Color guardado como texto: nombre ("LightGray"), "Color [LightGray]",
    ''' "Color [A=255, R=1, G=2, B=3]", "#RRGGBB", "R,G,B", "A,R,G,B" o entero ARGB.
    ''' Color.Empty si está vacío o no se entiende.
    ''' </summary>
    Public Function GetColorFromString(ByVal sColor As String) As Color
        sColor = Trim(QuitarNulo(sColor))
        If sColor = "" Then Return Color.Empty
        Try
            If sColor.StartsWith("Color [", StringComparison.OrdinalIgnoreCase) Then
                sColor = sColor.Substring(7).TrimEnd("]"c)
                If sColor.Contains("=") Then
                    Dim dicPartes As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
                    For Each sParte As String In sColor.Split(","c)
                        Dim arPar() As String = sParte.Split("="c)
                        If arPar.Length = 2 Then dicPartes(Trim(arPar(0))) = CInt(Trim(arPar(1)))
                    Next
                    Return Color.FromArgb(If(dicPartes.ContainsKey("A"), dicPartes("A"), 255), dicPartes("R"), dicPartes("G"), dicPartes("B"))
                End If
            End If
            If sColor.StartsWith("#") Then Return ColorTranslator.FromHtml(sColor)
            If sColor.Contains(",") OrElse sColor.Contains(";") Then
                Dim arNumeros() As Integer = sColor.Split(","c, ";"c).Select(Function(s) CInt(Trim(s))).ToArray()
                If arNumeros.Length = 3 Then Return Color.FromArgb(arNumeros(0), arNumeros(1), arNumeros(2))
                If arNumeros.Length = 4 Then Return Color.FromArgb(arNumeros(0), arNumeros(1), arNumeros(2), arNumeros(3))
                Return Color.Empty
            End If
            Dim nArgb As Integer
            If Integer.TryParse(sColor, nArgb) Then Return Color.FromArgb(nArgb)
            Dim colNombre As Color = Color.FromName(sColor)
            If colNombre.IsKnownColor Then Return colNombre
        Catch ex As Exception
        End Try
        Return Color.Empty
    End Function

    ''' <summary>Dobla las comillas simples para poner el texto dentro de un literal SQL.</summary>
    Public Function CaracterNoValido(ByVal oTexto As Object) As String
        Return QuitarNulo(oTexto).Replace("'", "''")
    End Function

    ''' <summary>Quita los caracteres que no pueden ir en un nombre de archivo de Windows.</summary>
    Public Function CaracterNoValidoWindows(ByVal sTexto As String) As String
        Dim sbTexto As New System.Text.StringBuilder
        For Each cCaracter As Char In QuitarNulo(sTexto)
            If "\/:*?""<>|".IndexOf(cCaracter) < 0 AndAlso AscW(cCaracter) >= 32 Then sbTexto.Append(cCaracter)
        Next
        Return sbTexto.ToString()
    End Function

    ''' <summary>Cambia cada salto de línea (CRLF, CR o LF) por sReemplazo.</summary>
    Public Function EliminarSaltosLinea(ByVal sTexto As String, ByVal sReemplazo As String) As String
        Return QuitarNulo(sTexto).Replace(vbCrLf, sReemplazo).Replace(vbCr, sReemplazo).Replace(vbLf, sReemplazo)
    End Function

    ''' <summary>Escribe los bytes en el archivo (lo reemplaza si existe).</summary>
    Public Sub BytesAArchivo(ByVal byDatos() As Byte, ByVal sRuta As String)
        Dim sCarpeta As String = Path.GetDirectoryName(sRuta)
        If sCarpeta <> "" AndAlso Not Directory.Exists(sCarpeta) Then Directory.CreateDirectory(sCarpeta)
        File.WriteAllBytes(sRuta, byDatos)
    End Sub

    ''' <summary>Deja en sRuta el archivo guardado en la base de datos.</summary>
    Public Sub AbrirArchivo(ByVal sRuta As String, ByVal byDatos() As Byte)
        BytesAArchivo(byDatos, sRuta)
    End Sub

#End Region

End Class
