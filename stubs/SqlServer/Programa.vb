' Stand-in for SQL Server (not available here): a TDS 7.4 endpoint on 127.0.0.1 that runs the
' module's SQL on a SQLite file through Microsoft.Data.Sqlite, enough for Mono's SqlClient.
'
' Command line:
'   dotnet run --project stubs/SqlServer -- <puerto> <fichero.db> [script.sql ...]
'   <puerto>      TCP port on 127.0.0.1 (the client uses "Data Source=127.0.0.1,<puerto>").
'   <fichero.db>  SQLite file. When it does not exist it is created from sql/Informes.sql (found by
'                 walking up from this program's folder, then from the current folder) and then from
'                 each further script, in the order given (sample data, test data).
' Started with an existing file, the scripts are not run again.
Module Programa

    Public sFicheroDb As String

    Sub Main(args As String())
        If args.Length < 2 Then
            Console.Error.WriteLine("uso: SqlServer <puerto> <fichero.db> [script.sql ...]")
            Environment.Exit(2)
        End If
        sFicheroDb = Path.GetFullPath(args(1))
        If Not File.Exists(sFicheroDb) Then CrearBaseDatos(args.Skip(2).ToArray())

        Dim objEscucha As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, CInt(args(0)))
        objEscucha.Start()
        Console.WriteLine("SqlServer: escuchando en 127.0.0.1," & args(0) & " sobre " & sFicheroDb)
        Dim nSesion As Integer = 50
        Do
            Dim objCliente = objEscucha.AcceptTcpClient()
            nSesion += 1
            Dim objHilo As New Threading.Thread(AddressOf New Sesion(objCliente, nSesion).Atender)
            objHilo.IsBackground = True
            objHilo.Start()
        Loop
    End Sub

    Public Function AbrirConexion(sFichero As String) As Microsoft.Data.Sqlite.SqliteConnection
        Dim objCn As New Microsoft.Data.Sqlite.SqliteConnection("Data Source=" & sFichero & ";Pooling=False")
        objCn.Open()
        Using objCmd = objCn.CreateCommand()
            ' INFORMATION_SCHEMA.TABLES is rewritten to this view (Traductor).
            objCmd.CommandText = "CREATE TEMP VIEW INFORMATION_SCHEMA_TABLES AS SELECT 'Informes' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, " &
                "name AS TABLE_NAME, CASE type WHEN 'view' THEN 'VIEW' ELSE 'BASE TABLE' END AS TABLE_TYPE " &
                "FROM main.sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%'"
            objCmd.ExecuteNonQuery()
        End Using
        objCn.CreateCollation(Traductor.COLLATION, Function(a, b) String.Compare(a, b, Globalization.CultureInfo.InvariantCulture, Globalization.CompareOptions.IgnoreCase))
        Return objCn
    End Function

    ' Builds the database in a temporary file and moves it into place once every script ran.
    Private Sub CrearBaseDatos(sScripts As String())
        Dim sEsquema As String = BuscarEsquema()
        Dim sTemporal As String = sFicheroDb & ".tmp"
        If File.Exists(sTemporal) Then File.Delete(sTemporal)
        Using objCn = AbrirConexion(sTemporal)
            For Each sScript In {sEsquema}.Concat(sScripts)
                Console.WriteLine("SqlServer: ejecutando " & sScript)
                Dim sTexto As String = Text.RegularExpressions.Regex.Replace(File.ReadAllText(sScript), "(?im)^\s*GO\s*$", ";")
                For Each sSentencia In Traductor.Sentencias(sTexto)
                    Using objCmd = objCn.CreateCommand()
                        objCmd.CommandText = sSentencia
                        Try
                            objCmd.ExecuteNonQuery()
                        Catch ex As Exception
                            Console.Error.WriteLine("SqlServer: error en " & sScript & ": " & ex.Message & vbLf & sSentencia)
                            objCn.Close()
                            File.Delete(sTemporal)
                            Environment.Exit(1)
                        End Try
                    End Using
                Next
                CrearDisparadoresBit(objCn)
            Next
        End Using
        File.Move(sTemporal, sFicheroDb)
    End Sub

    ' A BIT column holds 0, 1 or NULL, as on SQL Server: any other value written is turned into 1
    ' ('false' and 0 into 0) right after each INSERT or UPDATE. Run after each script, for its tables.
    Private Sub CrearDisparadoresBit(objCn As Microsoft.Data.Sqlite.SqliteConnection)
        Dim lstColumnas As New List(Of String())
        Using objCmd = objCn.CreateCommand()
            objCmd.CommandText = "SELECT m.name, c.name FROM sqlite_master m JOIN pragma_table_info(m.name) c WHERE m.type='table' AND upper(c.type)='BIT'"
            Using objLector = objCmd.ExecuteReader()
                Do While objLector.Read()
                    lstColumnas.Add({objLector.GetString(0), objLector.GetString(1)})
                Loop
            End Using
        End Using
        For Each sColumna In lstColumnas
            For Each sSuceso In {"INSERT", "UPDATE OF [" & sColumna(1) & "]"}
                Using objCmd = objCn.CreateCommand()
                    objCmd.CommandText = String.Format("CREATE TRIGGER IF NOT EXISTS [bit_{0}_{1}_{2}] AFTER {3} ON [{0}] WHEN NEW.[{1}] NOT IN (0, 1) BEGIN " &
                        "UPDATE [{0}] SET [{1}] = CASE WHEN NEW.[{1}] = 0 OR lower(NEW.[{1}]) = 'false' THEN 0 ELSE 1 END WHERE rowid = NEW.rowid; END",
                        sColumna(0), sColumna(1), sSuceso.Substring(0, 6), sSuceso)
                    objCmd.ExecuteNonQuery()
                End Using
            Next
        Next
    End Sub

    Private Function BuscarEsquema() As String
        For Each sInicio In {AppContext.BaseDirectory, Directory.GetCurrentDirectory()}
            Dim objCarpeta As DirectoryInfo = New DirectoryInfo(sInicio)
            Do While objCarpeta IsNot Nothing
                Dim sRuta As String = Path.Combine(objCarpeta.FullName, "sql", "Informes.sql")
                If File.Exists(sRuta) Then Return sRuta
                objCarpeta = objCarpeta.Parent
            Loop
        Next
        Console.Error.WriteLine("SqlServer: no se encuentra sql/Informes.sql")
        Environment.Exit(1)
        Return Nothing
    End Function

End Module
