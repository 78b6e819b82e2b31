Imports System.IO
Imports System.Data.SqlClient

REM-- Modulo que se encarga de exportar e importar informes
REM-- su formato --> Nombre del Fichero.axs
REM--
REM-- se le pide «importar», el formato Nombre + .rep
REM-- cada linea despues del segundo renglon, se compondra con los datos 
REM-- que se vayan leyendo al crease el Informe en la exportacion
REM-- Al final se crea el informe en la BD tal y como se haria y punto.

Module modImpExp

    Dim TipInformes As TipoInformes
    Dim TipInfoEfe As TipoInfoEfe
    Dim TipInfoClasi As TipoInfoClasi

    Public Sub Importar(ByVal sFile As String)
        Dim sMarcaFichero As String = ""
        Dim sMarca As String = "gesReport"
        Dim iCantiEfe As Integer
        Dim iCantiClasi As Integer
        Dim sCadSql As String
        Dim bReemplazar As Boolean
        Try
            REM Comprobamos que sea un fichero corrrecto o no.
            FileOpen(1, sFile, OpenMode.Binary)

            Dim lTamanyo As Long
            FileGet(1, lTamanyo)
            sMarcaFichero = New String(" "c, CInt(lTamanyo))
            FileGet(1, sMarcaFichero)
            If sMarcaFichero <> sMarca Then
                objMsgBoxVoz.Show("El archivo " & sFile & " no ha sido creado con el Generador de Reports.", False, False, False, "", "")
                FileClose(1)
                Exit Sub
            End If

            Dim TamanyVersio As Long
            FileGet(1, TamanyVersio)
            Dim VersioRpt As String = New String(" "c, CInt(TamanyVersio))
            FileGet(1, VersioRpt)
            If VersioRpt <> sVersionRPT Then
                Dim Resul As Integer = objMsgBoxVoz.Show("La versión actual del Generador de Reports es:V.7.7.a. No coincide con la versión con que fue creado este fichero(" & VersioRpt & "). ¿Desea continuar?", False, True, False, "", "")
                If Resul = MsgBoxResult.No Then
                    FileClose(1)
                    Exit Sub
                End If
            End If
            FileGet(1, TipInformes)
            FileGet(1, TipInfoEfe)

            FileGet(1, iCantiEfe)
            FileGet(1, TipInfoClasi)

            FileGet(1, iCantiClasi)
            FileClose(1)

            sCadSql = "SELECT sNombreReport" + " FROM informesnew WHERE sNombreReport='" & TextoSql(Trim(TipInformes.sNombreReport)) & "'"
            Dim dt As DataTable = objFunciones.LlenarDataTable(sCadSql, False, Nothing)

            REM Si Existe el Informe preguntamos si se va a machacar?
            For Each Reader As DataRow In dt.Rows
                Dim iBotonAccionado As Integer
                iBotonAccionado = objMsgBoxVoz.Show("El informe " & Trim(TipInformes.sNombreReport) & " ya existe." & vbCrLf & vbCrLf & _
                                        "¿Desea reemplazarlo o darle otro nombre al que trata de importar?" & vbCrLf & vbCrLf & _
                                         " (Aceptar=Reemplazar)   (No=Otro Nombre)   (Cancelar=No hacer nada).", False, True, True, "", "")
                Select Case iBotonAccionado
                    Case MsgBoxResult.Yes
                        REM Se borra justo antes del Insert, cuando ya se ha leido el .rep
                        bReemplazar = True
                    Case MsgBoxResult.No
                        Dim sNombInf As String = ""
                        Do
                            sNombInf = InputBox("Nombre del informe", "Importar informe", Trim(TipInformes.sNombreReport))
                            If sNombInf = "" Then
                                objMsgBoxVoz.Show("Debe introducir un Nombre, -NO SE CREARA EL INFORME-", True, "Control", False, "", "")
                                Exit Sub
                            End If
                            REM Miramos que el informe no exista
                            If objFunciones.ConsultarRegistroNew("InformesNew", "sNombreReport", sNombInf, 1).dsDatos Is Nothing Then
                                Exit Do
                            Else
                                objMsgBoxVoz.Show("El Informe " & sNombInf & " ya existe.", False, False, False, "", "")
                            End If
                        Loop
                        REM IdInforme del clasificador le ponemos el nombre del Info
                        TipInfoClasi.IdInforme(0) = Replace(TipInfoClasi.IdInforme(0), Trim(TipInformes.sNombreReport), sNombInf)
                        TipInformes.sNombreReport = sNombInf
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
            Next
            REM Bien establecido el nombre Procedemos al Insert
            Dim Campos As String
            Dim Datos As String
            Campos = "sNombreReport"
            Datos = "'" & TextoSql(Trim(TipInformes.sNombreReport)) & "'"

            Campos = Campos & ",sDescripcion"
            Datos = Datos & ",'" & TextoSql(Trim(TipInformes.sDescripcion)) & "'"

            Campos = Campos & ",sSql"
            Datos = Datos & ",'" & TextoSql(Trim(TipInformes.Sql)) & "'"

            Campos = Campos & ",sGroupBy"
            Datos = Datos & ",'" & TextoSql(Trim(TipInformes.sGroupBy)) & "'"

            REM Para saber el campo sTodoEntero Leo el fichero anterior que no contiene el todoentero
            REM Y lo abro por si esta modificado.  Si no esta modificado siempre serán iguales, claro.
            Campos = Campos & ",sTodoEntero"
            Dim sFileMod As String
            sFileMod = Replace(sFile, ".axs", ".rep")

            Using leer As New StreamReader(sFileMod)
                Dim sTodoEntero As String = leer.ReadToEnd()

                REM A efecto SQL hay que desdoblar Las comillas simplones
                Datos = Datos & ",'" & TextoSql(sTodoEntero.Trim()) & "'"
            End Using

            REM hay un campo Grupo y no sabemos si se usará.
            Campos = Campos & ",sGrupo"
            Datos = Datos & ",'" & TextoSql(Trim(TipInformes.sGrupo)) & "'"

            Campos = Campos & ",bFormato"
            Datos = Datos & "," & CByte(TipInformes.bFormato)

            Campos = Campos & ",sOrderBy"
            Datos = Datos & ",'" & TextoSql(Trim(TipInformes.sOrderBy)) & "'"

            sCadSql = "INSERT INTO informesNew " & _
                         "(" & Campos & _
                         ") VALUES (" & Datos & ")"

            If bReemplazar Then Borrar(Trim(TipInformes.sNombreReport), True)
            objFunciones.ExecuteSql(sCadSql, False, Nothing)
            REM Efectuada la inserción de los datos del informe, inserto en sus Tablas 
            REM los del tratamiento de email, etc.
            If iCantiEfe > 0 Then
                InsertaInfoEfe(iCantiEfe)
            End If
            If iCantiClasi > 0 Then
                InsertaInfoClasi(iCantiClasi)
            End If

        Catch ex As Exception
            objMsgBoxVoz.Show("El archivo " & Trim(sFile) & " a generado este Error:" & ex.Message, False, False, False, "", "")
            FileClose(1)
        End Try
    End Sub

    REM Va a borrar un registro completo de la base de datos
    Public Sub Borrar(ByVal NombreInfo As String, ByVal bNoAvisa As Boolean)
        Dim bBorrado As Boolean

        bBorrado = objFunciones.Eliminar_Registro("informesNew", "sNombreReport", NombreInfo, "'", "", "")

        If bBorrado = True Then
            bBorrado = objFunciones.Eliminar_Registro("InformesClasi", "NombreInforme", NombreInfo, "'", "", "")
            bBorrado = objFunciones.Eliminar_Registro("InformesEfe", "Informe", NombreInfo, "'", "", "")
        End If
    End Sub

    Public Sub Exportar(ByVal NomInfo As String, ByVal sNombreArchivo As String)
        Try
            Dim sMarca As String = "gesReport"
            Dim sCadSql As String
            sCadSql = "SELECT * FROM InformesNew WHERE sNombreReport='" & TextoSql(NomInfo) & "'"
            Dim dt As DataTable = objFunciones.LlenarDataTable(sCadSql, False, Nothing)
            Dim sTodoEntero As String
            Dim Cantidad As Integer
            Dim iCantiClasi As Integer

            REM con esta parte relleno los campos que necesito de la Tabla Informes y sus 3 
            REM variantes de personalización.
            For Each Reader As DataRow In dt.Rows
                TipInformes.sNombreReport = objFunciones.QuitarNulo(Reader.Item("sNombreReport"))
                TipInformes.sDescripcion = objFunciones.QuitarNulo(Reader.Item("sDescripcion"))
                TipInformes.Sql = objFunciones.QuitarNulo(Reader.Item("sSql"))
                TipInformes.sGroupBy = objFunciones.QuitarNulo(Reader.Item("sGroupBy"))
                TipInformes.bFormato = objFunciones.QuitarNuloN(Reader.Item("bFormato"))
                TipInformes.sGrupo = objFunciones.QuitarNulo(Reader.Item("sGrupo"))
                sTodoEntero = objFunciones.QuitarNulo(Reader.Item("sTodoEntero"))
                TipInformes.sOrderBy = objFunciones.QuitarNulo(Reader.Item("sOrderBy"))
            Next
            REM con esta parte relleno los campos que necesito de la Tabla efemérides
            REM Se crea un array y se rellena hasta el fin de registros.

            sCadSql = "SELECT COUNT(Informe) AS Cantidad FROM informesefe WHERE Informe='" & TextoSql(NomInfo) & "'"
            dt = objFunciones.LlenarDataTable(sCadSql, False, Nothing)
            For Each Reader As DataRow In dt.Rows
                Cantidad = Reader.Item("Cantidad")
                LlenaInfoEfe(Cantidad, NomInfo)
            Next
            REM Tratamiento del Clasificador.
            REM Obtengo el numero de Regs que va a necesitar al array del Tipo Infoclasi.
            sCadSql = "SELECT COUNT(IdInforme) AS Cantidad FROM InformesClasi WHERE NombreInforme='" & TextoSql(NomInfo) & "'"
            dt = objFunciones.LlenarDataTable(sCadSql, False, Nothing)
            For Each Reader As DataRow In dt.Rows
                iCantiClasi = Reader.Item("Cantidad")
                LlenaInfoClasi(iCantiClasi, NomInfo)
            Next

            REM
            REM FASE DEFINITIVA GRABACION EN EL FICHERO.
            REM
            Dim sFileMod As String = Replace(sNombreArchivo, ".axs", ".rep")

            REM 1.-Agrega o modifica el fichero rep que sera el que se tratara en la importación.
            Using writer As New StreamWriter(sFileMod)

                REM AQUI SE OPTA POR EL CAMPO sTodoEntero Y PUES QUE SE COPIE ENTERO.
                REM SI, PUEDE DAR ERROR pues es LARGO y HAY CARACTERES ESPECIALES

                writer.WriteLine(sTodoEntero)
            End Using
            REM 2.- una vez creado se accede por binario y se agrega al final el fichero informe.
            FileOpen(1, sNombreArchivo, OpenMode.Binary)

            Dim lTamanyo As Long
            lTamanyo = Len(sMarca)
            FilePut(1, lTamanyo)
            FilePut(1, sMarca)

            REM Guardo la versión de "axs" para futuras transformaciones de codigo.
            lTamanyo = Len(sVersionRPT)
            FilePut(1, lTamanyo)
            FilePut(1, sVersionRPT)

            REM Ya bien grabado el Nombre vamos con todo lo demás, en Binario.
            REM Tablas generales.
            FilePut(1, TipInformes)

            REM Tablas complejas de manejar y espinosas. informesefe

            FilePut(1, TipInfoEfe)

            REM  Nº de coincidencias de informesefe
            FilePut(1, Cantidad)

            REM Tablas complejas de manejar y espinosas InformesClasi.

            FilePut(1, TipInfoClasi)
            FilePut(1, iCantiClasi)

            FileClose(1)

        Catch ex As Exception
            objMsgBoxVoz.Show("Error " & ex.Message, False, False, False, "", "")
            FileClose(1)
        End Try

    End Sub

#Region "Funciones Privadas"

    REM Duplica las comillas simples para usar el texto dentro de una cadena SQL
    Private Function TextoSql(ByVal sTexto As String) As String
        Return Replace(sTexto, "'", "''")
    End Function

    REM Una vez insertados los datos del informe traslado los otros datos 
    REM Modulo de Tratamientos email de efemerides
    REM La clave del Informe se averigua en el proceso de insercion 
    REM  el modulo de Clasificador.
    Private Sub InsertaInfoEfe(ByVal Cantidad As Integer)
        Dim sCampos As String
        Dim sDatos As String
        Dim sCadSql As String
        Dim Count As Integer
        Dim idIC As Integer

        For Count = 0 To Cantidad - 1
            idIC = objFunciones.ContadorPorMaximo("informesefe", "idInfoCon")

            sCampos = "idInfoCon"
            sDatos = idIC

            sCampos = sCampos & ",Informe"
            sDatos = sDatos & ",'" & TextoSql(Trim(TipInformes.sNombreReport)) & "'"

            sCampos = sCampos & ",strFiltro"
            sDatos = sDatos & ",'" & TextoSql(Trim(TipInfoEfe.strFiltro(Count))) & "'"

            sCampos = sCampos & ",strFiltroSql"
            sDatos = sDatos & ",'" & TextoSql(Trim(TipInfoEfe.strFiltroSql(Count))) & "'"


            sCadSql = "INSERT INTO informesefe " & _
                           "(" & sCampos & ") VALUES (" & sDatos & ")"
            objFunciones.ExecuteSql(sCadSql, False, Nothing)
        Next
    End Sub

    Private Sub InsertaInfoClasi(ByVal Cantidad As Integer)
        Dim sCampos As String
        Dim sDatos As String
        Dim sCadSql As String
        Dim Count As Integer

        For Count = 0 To Cantidad - 1
            Dim IdInform As String  'Lo construimos con el nombre + CTabla.Campo
            IdInform = Trim(TipInformes.sNombreReport) & Trim(TipInfoClasi.CampoReal(Count))

            sCampos = "IdInforme"
            sDatos = "'" & TextoSql(IdInform) & "'"

            sCampos = sCampos & ",NombreInforme"
            sDatos = sDatos & ",'" & TextoSql(Trim(TipInformes.sNombreReport)) & "'"

            sCampos = sCampos & ",TablaCampo"
            sDatos = sDatos & ",'" & TextoSql(Trim(TipInfoClasi.TablaCampo(Count))) & "'"

            sCampos = sCampos & ",CampoReal"
            sDatos = sDatos & ",'" & TextoSql(Trim(TipInfoClasi.CampoReal(Count))) & "'"

            sCampos = sCampos & ",CampoAlias"
            sDatos = sDatos & ",'" & TextoSql(Trim(TipInfoClasi.CampoAlias(Count))) & "'"

            sCampos = sCampos & ",TipoCampo"
            sDatos = sDatos & ",'" & TextoSql(Trim(TipInfoClasi.TipoCampo(Count))) & "'"

            sCadSql = "INSERT INTO InformesClasi " & _
                           "(" & sCampos & ") VALUES (" & sDatos & ")"
            objFunciones.ExecuteSql(sCadSql, False, Nothing)
        Next
    End Sub

    REM Genera un vector al que se pasan todos los valores de los campos de la 
    REM tabla InformesEfe
    Private Sub LlenaInfoEfe(ByVal Cantidad As Integer, ByVal NomInfo As String)

        ReDim TipInfoEfe.Informe(Cantidad)
        ReDim TipInfoEfe.strFiltro(Cantidad)
        ReDim TipInfoEfe.strFiltroSql(Cantidad)
        Dim sCadSql As String

        sCadSql = "SELECT * FROM informesefe WHERE Informe='" & TextoSql(NomInfo) & "'"

        Dim Count As Integer
        Dim dt As DataTable = objFunciones.LlenarDataTable(sCadSql, False, Nothing)
        For Each Reader As DataRow In dt.Rows
            TipInfoEfe.Informe(Count) = objFunciones.QuitarNulo(Reader.Item("Informe"))
            TipInfoEfe.strFiltro(Count) = objFunciones.QuitarNulo(Reader.Item("strFiltro"))
            TipInfoEfe.strFiltroSql(Count) = objFunciones.QuitarNulo(Reader.Item("strFiltroSql"))

            Count = Count + 1
        Next
    End Sub


    REM Para las tablas de Clasificador
    Private Sub LlenaInfoClasi(ByVal Cantidad As Integer, ByVal NomInfo As String)
        Dim sCadSql As String
        REM cambiamos el valor para que recoja uno mas.

        ReDim TipInfoClasi.IdInforme(Cantidad)
        ReDim TipInfoClasi.NombreInforme(Cantidad)
        ReDim TipInfoClasi.TablaCampo(Cantidad)
        ReDim TipInfoClasi.CampoReal(Cantidad)
        ReDim TipInfoClasi.CampoAlias(Cantidad)
        ReDim TipInfoClasi.TipoCampo(Cantidad)

        sCadSql = "SELECT * FROM InformesClasi WHERE NombreInforme='" & TextoSql(NomInfo) & "'"

        Dim Count As Integer
        Dim dt As DataTable = objFunciones.LlenarDataTable(sCadSql, False, Nothing)
        For Each Reader As DataRow In dt.Rows
            TipInfoClasi.IdInforme(Count) = objFunciones.QuitarNulo(Reader.Item("IdInforme"))
            TipInfoClasi.NombreInforme(Count) = objFunciones.QuitarNulo(Reader.Item("NombreInforme"))
            TipInfoClasi.TablaCampo(Count) = objFunciones.QuitarNulo(Reader.Item("TablaCampo"))
            TipInfoClasi.CampoReal(Count) = objFunciones.QuitarNulo(Reader.Item("CampoReal"))
            TipInfoClasi.CampoAlias(Count) = objFunciones.QuitarNulo(Reader.Item("CampoAlias"))
            TipInfoClasi.TipoCampo(Count) = objFunciones.QuitarNulo(Reader.Item("TipoCampo"))
            Count = Count + 1
        Next
    End Sub

#End Region

End Module
