' Stand-in for SQL Server: one client connection (one thread, one SQLite connection) speaking TDS 7.4:
' PRELOGIN (no encryption), LOGIN7, SQL_BATCH, RPC sp_executesql with parameters, attention.
' Results: COLMETADATA + ROW + DONE; column types from the declared column type (Tipo).
Imports Microsoft.Data.Sqlite

Class Sesion

    Private ReadOnly objCliente As Net.Sockets.TcpClient
    Private objRed As Net.Sockets.NetworkStream
    Private objCn As SqliteConnection
    Private ReadOnly nSpid As Integer
    Private nTamPaquete As Integer = 4096
    Private ReadOnly objSalida As New MemoryStream
    Private ReadOnly w As New BinaryWriter(objSalida)
    ' Request being read: bytes and position
    Private byPeticion As Byte()
    Private nPos As Integer

    Private Shared ReadOnly byCollation As Byte() = {&H9, &H4, &HD0, &H0, &H34}   ' SQL_Latin1_General_CP1_CI_AS
    Private Shared ReadOnly dtBase As New DateTime(1900, 1, 1)
    Private Shared ReadOnly objInv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    Public Sub New(objCliente As Net.Sockets.TcpClient, nSpid As Integer)
        Me.objCliente = objCliente
        Me.nSpid = nSpid
    End Sub

    Public Sub Atender()
        Try
            objRed = objCliente.GetStream()
            objCn = AbrirConexion(sFicheroDb)
            Do
                Dim nTipo As Byte
                byPeticion = LeerMensaje(nTipo)
                If byPeticion Is Nothing Then Exit Do
                nPos = 0
                Select Case nTipo
                    Case &H12 : Prelogin()
                    Case &H10 : Login()
                    Case &H1 : Lote()
                    Case &H3 : Rpc()
                    Case &H6 : Done(&HFD, &H20, 0, 0)     ' attention: everything was already answered
                    Case Else : Errores("Tipo de paquete TDS no soportado: " & nTipo) : Done(&HFD, 2, 0, 0)
                End Select
                Enviar()
            Loop
        Catch ex As IOException
        Catch ex As Net.Sockets.SocketException
        Catch ex As Exception
            Console.Error.WriteLine("SqlServer: sesión " & nSpid & ": " & ex.ToString())
        Finally
            If objCn IsNot Nothing Then objCn.Dispose()
            objCliente.Close()
        End Try
    End Sub

    ' ---------- packets ----------

    Private Function LeerExacto(n As Integer) As Byte()
        Dim by(n - 1) As Byte
        Dim nLeidos As Integer = 0
        Do While nLeidos < n
            Dim k As Integer = objRed.Read(by, nLeidos, n - nLeidos)
            If k = 0 Then Return Nothing
            nLeidos += k
        Loop
        Return by
    End Function

    Private Function LeerMensaje(ByRef nTipo As Byte) As Byte()
        Dim objMensaje As New MemoryStream
        Do
            Dim byCabecera = LeerExacto(8)
            If byCabecera Is Nothing Then Return Nothing
            nTipo = byCabecera(0)
            Dim byCuerpo = LeerExacto(byCabecera(2) * 256 + byCabecera(3) - 8)
            If byCuerpo Is Nothing Then Return Nothing
            objMensaje.Write(byCuerpo, 0, byCuerpo.Length)
            If (byCabecera(1) And 1) = 1 Then Return objMensaje.ToArray()
        Loop
    End Function

    Private Sub Enviar()
        Dim byDatos = objSalida.ToArray()
        Dim nTrozo As Integer = nTamPaquete - 8
        Dim nInicio As Integer = 0
        Dim nPaquete As Integer = 1
        Do
            Dim nLong As Integer = Math.Min(nTrozo, byDatos.Length - nInicio)
            Dim bUltimo As Boolean = nInicio + nLong >= byDatos.Length
            Dim byCabecera As Byte() = {4, If(bUltimo, 1, 0), (nLong + 8) \ 256, (nLong + 8) Mod 256, nSpid \ 256, nSpid Mod 256, nPaquete Mod 256, 0}
            objRed.Write(byCabecera, 0, 8)
            objRed.Write(byDatos, nInicio, nLong)
            nInicio += nLong
            nPaquete += 1
            If bUltimo Then Exit Do
        Loop
        objSalida.SetLength(0)
    End Sub

    ' ---------- writing tokens ----------

    Private Sub WTexto(s As String, bLargo As Boolean)
        If bLargo Then w.Write(CUShort(s.Length)) Else w.Write(CByte(s.Length))
        w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Sub EnvCambio(nTipo As Byte, sNuevo As String, sViejo As String)
        w.Write(CByte(&HE3))
        w.Write(CUShort(3 + 2 * (sNuevo.Length + sViejo.Length)))
        w.Write(nTipo)
        WTexto(sNuevo, False)
        WTexto(sViejo, False)
    End Sub

    Private Sub Done(nToken As Byte, nEstado As Integer, nComando As Integer, nFilas As Long)
        w.Write(nToken)
        w.Write(CUShort(nEstado))
        w.Write(CUShort(nComando))
        w.Write(nFilas)
    End Sub

    Private Sub Errores(sMensaje As String)
        Dim sServidor As String = "SqlServer"
        w.Write(CByte(&HAA))
        w.Write(CUShort(4 + 1 + 1 + 2 + 2 * sMensaje.Length + 1 + 2 * sServidor.Length + 1 + 4))
        w.Write(50000)
        w.Write(CByte(1))
        w.Write(CByte(16))
        WTexto(sMensaje, True)
        WTexto(sServidor, False)
        WTexto("", False)
        w.Write(1)
    End Sub

    ' ---------- reading requests ----------

    Private Function R(n As Integer) As Byte()
        Dim by(n - 1) As Byte
        Array.Copy(byPeticion, nPos, by, 0, n)
        nPos += n
        Return by
    End Function

    Private Function R1() As Integer
        nPos += 1
        Return byPeticion(nPos - 1)
    End Function

    Private Function R2() As Integer
        nPos += 2
        Return BitConverter.ToUInt16(byPeticion, nPos - 2)
    End Function

    Private Function R4() As Long
        nPos += 4
        Return BitConverter.ToUInt32(byPeticion, nPos - 4)
    End Function

    Private Sub SaltarCabeceras()
        nPos = CInt(BitConverter.ToUInt32(byPeticion, 0))   ' ALL_HEADERS
    End Sub

    ' ---------- messages ----------

    Private Sub Prelogin()
        ' VERSION, ENCRYPTION = ENCRYPT_NOT_SUP, INSTOPT, THREADID, MARS off
        w.Write(New Byte() {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 4, 4, 0, 38, 0, 1, &HFF,
                            11, 0, 8, &H34, 0, 0, 2, 0, 0, 0, 0, 0, 0})
    End Sub

    ''' <summary>
    ''' The user name and password in LOGIN7 are never checked, so any login is accepted, where SQL
    ''' Server would reject an unknown one; an empty database name falls back to Informes.
    ''' </summary>
    Private Sub Login()
        Dim nPaquete As Long = BitConverter.ToUInt32(byPeticion, 8)
        If nPaquete >= 512 AndAlso nPaquete <= 32767 Then nTamPaquete = CInt(nPaquete)
        Dim sBase As String = Encoding.Unicode.GetString(byPeticion, BitConverter.ToUInt16(byPeticion, 68), 2 * BitConverter.ToUInt16(byPeticion, 70))
        If sBase = "" Then sBase = "Informes"
        EnvCambio(1, sBase, "master")
        w.Write(New Byte() {&HE3, 8, 0, 7, 5}) : w.Write(byCollation) : w.Write(CByte(0))
        EnvCambio(2, "us_english", "")
        Dim sProducto As String = "Microsoft SQL Server"
        w.Write(CByte(&HAD))
        w.Write(CUShort(1 + 4 + 1 + 2 * sProducto.Length + 4))
        w.Write(New Byte() {1, &H74, 0, 0, 4})
        WTexto(sProducto, False)
        w.Write(New Byte() {11, 0, 8, &H34})
        EnvCambio(4, nTamPaquete.ToString(), "4096")
        Done(&HFD, 0, 0, 0)
    End Sub

    Private Sub Lote()
        SaltarCabeceras()
        Ejecutar(Encoding.Unicode.GetString(byPeticion, nPos, byPeticion.Length - nPos), New List(Of SqliteParameter), False)
    End Sub

    Private Sub Rpc()
        Dim sSql As String = Nothing
        Dim lstParametros As New List(Of SqliteParameter)
        Try
            SaltarCabeceras()
            Dim nLong As Integer = R2()
            Dim sProc As String = If(nLong = &HFFFF, "#" & R2(), Encoding.Unicode.GetString(R(2 * nLong)))
            ' Only sp_executesql is run, whether it arrives by name or by procedure id; any other
            ' stored procedure is answered with an error, unlike SQL Server, which would execute
            ' it.
            If sProc <> "#10" AndAlso sProc.ToLower() <> "sp_executesql" Then Throw New Exception("Procedimiento no soportado: " & sProc)
            R2()  ' option flags
            Dim nParametro As Integer = 0
            Do While nPos < byPeticion.Length AndAlso byPeticion(nPos) < &H80
                Dim sNombre As String = Encoding.Unicode.GetString(R(2 * R1()))
                R1()  ' status flags
                Dim objValor As Object = LeerValor()
                ' The second parameter, which holds the parameter declarations, is skipped. Each
                ' value is therefore bound with the type it arrived with rather than the declared
                ' one, and output parameters are never sent back.
                If nParametro = 0 Then
                    sSql = CStr(objValor)
                ElseIf nParametro > 1 Then
                    lstParametros.Add(New SqliteParameter(sNombre, objValor))
                End If
                nParametro += 1
            Loop
        Catch ex As Exception
            Errores(ex.Message)
            Done(&HFE, 2, 0, 0)
            Return
        End Try
        Ejecutar(sSql, lstParametros, True)
    End Sub

    ' TYPE_INFO and value of one RPC parameter, as the value bound in SQLite.
    Private Function LeerValor() As Object
        Dim nTipo As Integer = R1()
        Select Case nTipo
            Case &H26, &H68, &H6D, &H6F, &H6A, &H6C   ' INTN, BITN, FLTN, DATETIMN, DECIMALN, NUMERICN
                R1()
                Dim nEscala As Integer = 0
                If nTipo = &H6A OrElse nTipo = &H6C Then R1() : nEscala = R1()
                Dim n As Integer = R1()
                If n = 0 Then Return DBNull.Value
                Dim by = R(n)
                Select Case nTipo
                    Case &H26 : Return If(n = 1, by(0), If(n = 2, BitConverter.ToInt16(by, 0), If(n = 4, BitConverter.ToInt32(by, 0), BitConverter.ToInt64(by, 0))))
                    Case &H68 : Return If(by(0) <> 0, 1, 0)
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(by, 0)), BitConverter.ToDouble(by, 0))
                    Case &H6F
                        Dim dt As DateTime
                        If n = 4 Then
                            dt = dtBase.AddDays(BitConverter.ToUInt16(by, 0)).AddMinutes(BitConverter.ToUInt16(by, 2))
                        Else
                            dt = dtBase.AddDays(BitConverter.ToInt32(by, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(by, 4) * 10 / 3.0))
                        End If
                        ' datetime parameters reach SQLite as text with whole seconds, so the
                        ' milliseconds that SQL Server's datetime keeps are dropped.
                        Return dt.ToString("yyyy-MM-dd HH:mm:ss", objInv)
                    Case Else
                        Dim byMagnitud(15) As Byte
                        Array.Copy(by, 1, byMagnitud, 0, Math.Min(n - 1, 12))
                        Dim d As New Decimal(BitConverter.ToInt32(byMagnitud, 0), BitConverter.ToInt32(byMagnitud, 4), BitConverter.ToInt32(byMagnitud, 8), by(0) = 0, CByte(nEscala))
                        ' decimal and numeric parameters are bound as Double, so they can lose
                        ' digits that SQL Server keeps exact.
                        Return CDbl(d)
                End Select
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD, &H63, &H23, &H22   ' n/var/char, var/binary, ntext, text, image
                Dim bLargo As Boolean = nTipo = &H63 OrElse nTipo = &H23 OrElse nTipo = &H22
                Dim nMax As Long = If(bLargo, R4(), R2())
                If nTipo <> &HA5 AndAlso nTipo <> &HAD AndAlso nTipo <> &H22 Then R(5)   ' collation
                Dim by As Byte()
                If nMax = &HFFFF AndAlso Not bLargo Then
                    Dim nTotal As ULong = BitConverter.ToUInt64(R(8), 0)
                    If nTotal = ULong.MaxValue Then Return DBNull.Value
                    Dim objTrozos As New MemoryStream
                    Do
                        Dim nTrozo As Integer = CInt(R4())
                        If nTrozo = 0 Then Exit Do
                        objTrozos.Write(R(nTrozo), 0, nTrozo)
                    Loop
                    by = objTrozos.ToArray()
                Else
                    Dim n As Long = If(bLargo, R4(), R2())
                    If (bLargo AndAlso n = UInteger.MaxValue) OrElse (Not bLargo AndAlso n = &HFFFF) Then Return DBNull.Value
                    by = R(CInt(n))
                End If
                If nTipo = &HA5 OrElse nTipo = &HAD OrElse nTipo = &H22 Then Return by
                If nTipo = &HE7 OrElse nTipo = &HEF OrElse nTipo = &H63 Then Return Encoding.Unicode.GetString(by)
                Return Encoding.Latin1.GetString(by)
            Case Else
                Throw New Exception("Tipo de parámetro TDS no soportado: 0x" & Hex(nTipo))
        End Select
    End Function

    ' Runs each statement of the batch; a SQLite error ends the batch with an ERROR token.
    Private Sub Ejecutar(sSql As String, lstParametros As List(Of SqliteParameter), bRpc As Boolean)
        Dim nDone As Byte = If(bRpc, &HFF, &HFD)
        Dim lstSentencias = Traductor.Sentencias(sSql)
        Dim nError As Integer = 0
        For i As Integer = 0 To lstSentencias.Count - 1
            Dim nMas As Integer = If(bRpc OrElse i < lstSentencias.Count - 1, 1, 0)
            Dim nInicio As Long = objSalida.Length
            Try
                Using objCmd = objCn.CreateCommand()
                    objCmd.CommandText = lstSentencias(i)
                    For Each objPar In lstParametros
                        objCmd.Parameters.Add(New SqliteParameter(objPar.ParameterName, objPar.Value))
                    Next
                    Using objLector = objCmd.ExecuteReader()
                        If objLector.FieldCount > 0 Then
                            Dim nFilas As Long = EnviarFilas(objLector)
                            Done(nDone, nMas Or &H10, &HC1, nFilas)
                        ElseIf Text.RegularExpressions.Regex.IsMatch(lstSentencias(i), "^\s*(INSERT|UPDATE|DELETE)\b", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                            Done(nDone, nMas Or &H10, &HC3, objLector.RecordsAffected)
                        Else
                            Done(nDone, nMas, 0, 0)
                        End If
                    End Using
                End Using
            Catch ex As Exception
                objSalida.SetLength(nInicio)
                Errores(ex.Message)
                nError = 2
                Done(nDone, nError Or If(bRpc, 1, 0), 0, 0)
                Exit For
            End Try
        Next
        If lstSentencias.Count = 0 AndAlso Not bRpc Then Done(&HFD, 0, 0, 0)
        If bRpc Then
            ' The return status is always 0, whatever happened in the batch.
            w.Write(CByte(&H79)) : w.Write(0)   ' RETURNSTATUS
            Done(&HFE, nError, 0, 0)
        End If
    End Sub

    ' ---------- result sets ----------

    ' bit / int / bigint / float / datetime / varbinary / nvarchar, from the declared column type.
    Private Shared Function Tipo(sDeclarado As String, lstFilas As List(Of Object()), nCol As Integer) As String
        Dim s As String = sDeclarado.Trim().ToUpperInvariant()
        If s = "BIT" Then Return "bit"
        If s = "BIGINT" Then Return "bigint"
        If s.EndsWith("INT") Then Return "int"
        ' DECIMAL, NUMERIC, MONEY and SMALLMONEY columns are sent as float rather than as the
        ' exact decimal and money types SQL Server returns.
        If {"FLOAT", "DECIMAL", "NUMERIC", "MONEY", "SMALLMONEY"}.Contains(s) Then Return "float"
        If s.Contains("DATE") Then Return "datetime"
        If s.EndsWith("BINARY") OrElse s = "IMAGE" Then Return "varbinary"
        If s.EndsWith("CHAR") OrElse s = "NTEXT" Then Return "nvarchar"
        ' No declared SQL Server type (expressions): typed by the values.
        Dim lstValores = lstFilas.Select(Function(f) f(nCol)).Where(Function(v) Not TypeOf v Is DBNull).ToList()
        If lstValores.Count = 0 Then Return If(s = "INTEGER" OrElse s.Contains("INT "), "int", If(s = "REAL", "float", "nvarchar"))
        If lstValores.All(Function(v) TypeOf v Is Long) Then
            Return If(lstValores.All(Function(v) CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue), "int", "bigint")
        End If
        If lstValores.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double) Then Return "float"
        If lstValores.All(Function(v) TypeOf v Is Byte()) Then Return "varbinary"
        Return "nvarchar"
    End Function

    Private Function EnviarFilas(objLector As SqliteDataReader) As Long
        Dim nCols As Integer = objLector.FieldCount
        Dim sDeclarados(nCols - 1) As String
        For c As Integer = 0 To nCols - 1
            Try
                sDeclarados(c) = objLector.GetDataTypeName(c)
            Catch ex As Exception
                sDeclarados(c) = ""
            End Try
        Next
        Dim lstFilas As New List(Of Object())
        Do While objLector.Read()
            Dim objFila(nCols - 1) As Object
            objLector.GetValues(objFila)
            lstFilas.Add(objFila)
        Loop
        Dim sTipos(nCols - 1) As String
        For c As Integer = 0 To nCols - 1
            sTipos(c) = Tipo(sDeclarados(c), lstFilas, c)
        Next
        ' All rows are read into memory before COLMETADATA is written, because the type of an
        ' expression column depends on its values; SQL Server streams rows as they come.
        Dim objFilas = lstFilas.Select(Function(f) f.Select(Function(v, c) Convertir(v, sTipos(c))).ToArray()).ToList()

        w.Write(CByte(&H81))
        w.Write(CUShort(nCols))
        For c As Integer = 0 To nCols - 1
            w.Write(0)                  ' user type
            w.Write(CUShort(&H9))       ' nullable, updatable unknown
            Select Case sTipos(c)
                Case "bit" : w.Write(New Byte() {&H68, 1})
                Case "int" : w.Write(New Byte() {&H26, 4})
                Case "bigint" : w.Write(New Byte() {&H26, 8})
                Case "float" : w.Write(New Byte() {&H6D, 8})
                Case "datetime" : w.Write(New Byte() {&H6F, 8})
                ' Binary and text columns are always described as varbinary(max) and
                ' nvarchar(max), whatever length the column declares, where SQL Server reports the
                ' declared length.
                Case "varbinary" : w.Write(New Byte() {&HA5, &HFF, &HFF})
                Case Else : w.Write(New Byte() {&HE7, &HFF, &HFF}) : w.Write(byCollation)
            End Select
            WTexto(objLector.GetName(c), False)
        Next
        For Each objFila In objFilas
            w.Write(CByte(&HD1))
            For c As Integer = 0 To nCols - 1
                Dim v As Object = objFila(c)
                Select Case sTipos(c)
                    Case "varbinary", "nvarchar"
                        If v Is DBNull.Value Then
                            w.Write(ULong.MaxValue)
                        Else
                            Dim by As Byte() = If(sTipos(c) = "varbinary", CType(v, Byte()), Encoding.Unicode.GetBytes(CStr(v)))
                            w.Write(CLng(by.Length))
                            If by.Length > 0 Then w.Write(by.Length) : w.Write(by)
                            w.Write(0)
                        End If
                    Case Else
                        If v Is DBNull.Value Then
                            w.Write(CByte(0))
                        ElseIf sTipos(c) = "bit" Then
                            w.Write(CByte(1)) : w.Write(CByte(If(CBool(v), 1, 0)))
                        ElseIf sTipos(c) = "int" Then
                            w.Write(CByte(4)) : w.Write(CInt(v))
                        ElseIf sTipos(c) = "bigint" Then
                            w.Write(CByte(8)) : w.Write(CLng(v))
                        ElseIf sTipos(c) = "float" Then
                            w.Write(CByte(8)) : w.Write(CDbl(v))
                        Else
                            Dim dt As DateTime = CDate(v)
                            w.Write(CByte(8)) : w.Write(CInt((dt.Date - dtBase).TotalDays))
                            w.Write(CInt(Math.Min(25919999, Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3))))
                        End If
                End Select
            Next
        Next
        Return lstFilas.Count
    End Function

    ' A SQLite value as the column's type.
    Private Shared Function Convertir(v As Object, sTipo As String) As Object
        If v Is DBNull.Value Then Return v
        Select Case sTipo
            Case "bit"
                If TypeOf v Is String Then
                    Dim s As String = CStr(v).Trim().ToLowerInvariant()
                    Return s = "true" OrElse (s <> "false" AndAlso Convert.ToDouble(s, objInv) <> 0)
                End If
                Return Convert.ToDouble(v, objInv) <> 0
            Case "int" : Return Convert.ToInt32(v, objInv)
            Case "bigint" : Return Convert.ToInt64(v, objInv)
            Case "float" : Return Convert.ToDouble(v, objInv)
            Case "datetime"
                Return DateTime.ParseExact(Convert.ToString(v, objInv).Trim(), {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd",
                    "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm"}, objInv, Globalization.DateTimeStyles.None)
            Case "varbinary" : Return If(TypeOf v Is Byte(), v, Encoding.UTF8.GetBytes(Convert.ToString(v, objInv)))
            Case Else : Return If(TypeOf v Is Byte(), Encoding.UTF8.GetString(CType(v, Byte())), Convert.ToString(v, objInv))
        End Select
    End Function

End Class
