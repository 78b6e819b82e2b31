Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraEditors
Imports DevExpress.XtraWizard

''' <summary>
''' Wizard form for running the reports of one group. The user picks a report, builds filter
''' conditions and can save them as named filters, then previews the report. Each condition is kept
''' twice at the same index: a readable phrase in lstFrase and an SQL fragment in lstSql. Stored
''' filters hold both strings joined into one.
''' </summary>
Public Class frmInformesList
    ''' <summary>
    ''' Group name given to the constructor. It filters the report query, fills the label and is
    ''' handed to the viewer in TiraReport.
    ''' </summary>
    Private strGrupo As String

    ''' <summary>
    ''' Set True by btnNuevoFiltro and reset by saving, cancelling or moving to the next page.
    ''' GuardaFiltro reads it to choose between INSERT of a new filter and UPDATE of the filter
    ''' focused in the grid.
    ''' </summary>
    Private bNuevoFiltro As Boolean = False
    ''' <summary>
    ''' Starts False so the report dropdown opens by itself on the first Activated event only, not
    ''' each time the form regains focus.
    ''' </summary>
    Private bActivate As Boolean
    ''' <summary>
    ''' The report lookup is filled here, before the Load event runs.
    ''' </summary>
    Public Sub New(ByRef sGrupo As String)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        strGrupo = sGrupo
        ' strGrupo must be assigned first: CargaInfos builds its query from the parameter but
        ' writes the label from strGrupo.
        CargaInfos(sGrupo)
    End Sub
    ''' <summary>
    ''' Loads the reports with bFormato=0 in the group into the search lookup. Display and value
    ''' member are both the report name, so slueInformes.EditValue is the name that NextClick checks
    ''' for an empty choice.
    ''' </summary>
    Private Sub CargaInfos(ByVal sGrupo As String)

        Dim objDiseñoGrid As New Funciones.DiseñoGrid
        Dim SQL As String
        ' Quotes in the group are doubled, so a group O'Brien is sent as 'O''Brien'.
        SQL = "SELECT sNombreReport, sDescripcion FROM InformesNew WHERE bFormato=0 AND sGrupo='" & Replace(sGrupo, "'", "''") & "'"

        With objDiseñoGrid
            ' Each row gives caption, field name, column width and type label for one lookup
            ' column.
            .sDatosGridView = New String(,) _
             {{"Nombre", "sNombreReport", "200", "Texto"},
             {"Descripción", "sDescripcion", "300", "Texto"}}
        End With

        modInformes.objDesignerGridBand.EnviarDiseñorComboSearch(objDiseñoGrid, slueInformesView, slueInformes, SQL, "InformesNew", "Informes y Listados", 600, 300, False, Nothing)
        With slueInformes
            .Properties.DisplayMember = "sNombreReport"
            .Properties.ValueMember = "sNombreReport"
        End With
        lblGrupo.Text = "Grupo: " & strGrupo

    End Sub
    ''' <summary>
    ''' Clears the condition lists and every field combo, then refills them from the InformesClasi
    ''' rows of the selected report. Each row adds one item to every combo in the same pass, so one
    ''' index names the same field in all of them. The SelectedIndexChanged handlers keep the combos
    ''' in step by copying indexes, and they depend on this alignment.
    ''' </summary>
    Private Sub LlenaListaCampos()

        Dim SQL As String
        Dim DtDatos As DataTable
        lstSql.Items.Clear()
        lstFrase.Items.Clear()

        cboCampos.Properties.Items.Clear()
        cboCampoReal.Properties.Items.Clear()
        cboCampoOrdena.Properties.Items.Clear()
        cboCampoOrdena2.Properties.Items.Clear()
        cboCampoOrdena3.Properties.Items.Clear()
        cboCampoOrdenaReal.Properties.Items.Clear()
        cboCampoOrdenaReal2.Properties.Items.Clear()
        cboCampoOrdenaReal3.Properties.Items.Clear()
        cboTablaOrdena.Properties.Items.Clear()
        cboTablaOrdena2.Properties.Items.Clear()
        cboTablaOrdena3.Properties.Items.Clear()
        cboTipoCampo.Properties.Items.Clear()
        cboTablaCampo.Properties.Items.Clear()

        ' sNombreInforme is set by slueInformes_QueryCloseUp just before this method runs.
        SQL = "SELECT * FROM InformesClasi WHERE NombreInforme='" & Replace(sNombreInforme, "'", "''") & "'"
        DtDatos = objFunciones.LlenarDataTable(SQL, False, Nothing)

        ' Example: the third InformesClasi row becomes index 2 in cboCampos, cboCampoReal,
        ' cboTipoCampo, cboTablaCampo and every sort combo, so its alias, real column, type and
        ' table stay together.
        For Each row As DataRow In DtDatos.Rows
            cboCampos.Properties.Items.Add(row("CampoAlias"))
            cboCampoReal.Properties.Items.Add(row("CampoReal"))
            cboCampoOrdena.Properties.Items.Add(row("CampoAlias"))
            cboCampoOrdena2.Properties.Items.Add(row("CampoAlias"))
            cboCampoOrdena3.Properties.Items.Add(row("CampoAlias"))

            cboCampoOrdenaReal.Properties.Items.Add(row("CampoReal"))
            cboCampoOrdenaReal2.Properties.Items.Add(row("CampoReal"))
            cboCampoOrdenaReal3.Properties.Items.Add(row("CampoReal"))

            cboTablaOrdena.Properties.Items.Add(row("TablaCampo"))
            cboTablaOrdena2.Properties.Items.Add(row("TablaCampo"))
            cboTablaOrdena3.Properties.Items.Add(row("TablaCampo"))
            cboTipoCampo.Properties.Items.Add(row("TipoCampo"))
            cboTablaCampo.Properties.Items.Add(row("TablaCampo"))
        Next row
        ' With no rows only a message is shown. The method still goes on to load the stored
        ' filters.
        If DtDatos.Rows.Count = 0 Then objMsgBoxVoz.Show("Este informe no tiene campos de filtraje. Utilice el generador de informes para crearlos.", False, False, False, "", "")
        ' Selecting index 0 raises cboCampos_SelectedIndexChanged. That handler syncs the real
        ' field and the type, and through the type it rebuilds the operator list for the first
        ' field.
        cboCampos.SelectedIndex = 0

        ' Stored filters are loaded after the fields. If none exist, CargaFiltros moves the wizard
        ' straight to the condition page.
        CargaFiltros()

        cboCampoOrdena.Enabled = True
        cboCampoOrdena2.Enabled = True
        cboCampoOrdena3.Enabled = True
        cboAscDesc.Enabled = True
    End Sub
    ''' <summary>
    ''' Lists the stored filters of the current report, ordered by id, in grdFiltros. The page moves
    ''' forward when the list is empty. It runs again after every insert, update and delete so the
    ''' grid shows the table as it now stands.
    ''' </summary>
    Private Sub CargaFiltros()

        Dim SQL As String
        SQL = "SELECT idInfoCon,strFiltro,strFiltroSql FROM InformesFiltros WHERE Informe='" & Replace(sNombreInforme, "'", "''") & "' ORDER BY idInfoCon ASC"

        Dim objDiseñoGrid As New Funciones.DiseñoGrid
        With objDiseñoGrid
            .sDatosGridView = New String(,) _
             {{"ID", "idInfoCon", "200", "Texto"},
             {"Filtro", "strFiltro", "800", "Memo"},
             {"Filtro SQL", "strFiltroSql", "200", "Memo"}}
        End With

        ' CrearColumnasGrid sets up the columns from the array, runs the query and returns the
        ' data source bound to the grid.
        Me.grdFiltros.DataSource = objDesignerGridBand.CrearColumnasGrid(Me.grdFiltros, Me.grdFiltrosView, "Haga Doble click para Seleccionar un Filtro", objDiseñoGrid.sDatosGridView, "Filtros Almacenados", "InformesFiltros", SQL, False, False, False, False, False, Nothing)

        ' These columns are hidden but stay in the rows. The double-click loader and UPDATE/DELETE
        ' still read idInfoCon and strFiltroSql through GetFocusedRowCellValue.
        Me.grdFiltrosView.Columns("idInfoCon").Visible = False
        Me.grdFiltrosView.Columns("strFiltroSql").Visible = False

        ' With no stored filters the grid is hidden and the wizard skips ahead, since there is
        ' nothing to pick.
        If grdFiltrosView.RowCount = 0 Then
            Me.grdFiltros.Visible = False
            Me.WizardControl1.SetNextPage()
        Else
            Me.grdFiltros.Visible = True
        End If
        Me.WelcomeWizardPage1.AllowNext = True
    End Sub
    ''' <summary>
    ''' Overwrites the stored filter of the focused grid row with the current conditions. All
    ''' lstFrase items are joined into one phrase and all lstSql items into one SQL string, keyed by
    ''' idInfoCon. With an empty list only a message appears and the record stays as it was.
    ''' </summary>
    Private Sub EditaFiltro()

        'Modifico filtro seleccionado en GridView
        Dim x As Integer
        Dim SQL As String
        Dim s As String
        Dim Filtro As String
        Dim FiltroSql As String

        Filtro = ""
        FiltroSql = ""

        If Me.lstSql.ItemCount > 0 Then
            ' Selecting index x in each list and reading Text returns that item. Items after the
            ' first already start with their connector, so plain joining gives a whole expression.
            ' Example: "T.a =1" and " AND T.b >2" become "T.a =1 AND T.b >2".
            For x = 0 To lstSql.ItemCount - 1
                Me.lstSql.SelectedIndex = x
                Me.lstFrase.SelectedIndex = x

                Filtro = Filtro & Me.lstFrase.Text
                FiltroSql = FiltroSql & Me.lstSql.Text

            Next x
            ' Single quotes in the SQL are swapped for the acute accent ´ before storing, and
            ' grdFiltrosView_DoubleClick swaps them back. The phrase instead keeps its quotes,
            ' doubled for the literal.
            FiltroSql = Replace(FiltroSql, "'", "´")

            s = "strFiltro='" & Replace(Trim(Filtro), "'", "''") & "'"
            s = s & ",strFiltroSql='" & Trim(FiltroSql) & "'"

            ' The record updated is whichever grid row is focused at save time, found through its
            ' idInfoCon.
            SQL = "UPDATE InformesFiltros SET " & s & " WHERE idInfoCon=" & grdFiltrosView.GetFocusedRowCellValue("idInfoCon")
            objFunciones.ExecuteSql(SQL, False, Nothing)
            ' The grid is reloaded and edit mode is left, so the Save button hides until a new
            ' condition is added.
            CargaFiltros()

            Me.bNuevoFiltro = False
            Me.btnGuardar.Visible = False
            Me.grdFiltros.Enabled = True
        Else
            objMsgBoxVoz.Show("Los Filtros deben tener al menos una condición. El Filtro no se actualizará", False, False, False, "", "")
        End If
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then deletes the focused filter, matching both its id and the current
    ''' report, and reloads the grid. It is reached through the Delete key on the grid, and only
    ''' when the grid has rows.
    ''' </summary>
    Private Sub EliminaFiltro()

        Dim respuesta As Integer
        Dim SQL As String
        respuesta = objMsgBoxVoz.Show("Desea realmente eliminar el filtro seleccionado?", False, True, False, "", "")
        If respuesta = vbYes Then
            SQL = "DELETE FROM InformesFiltros WHERE idInfoCon=" & grdFiltrosView.GetFocusedRowCellValue("idInfoCon") & " AND Informe='" & Replace(sNombreInforme, "'", "''") & "'"
            objFunciones.ExecuteSql(SQL, False, Nothing)
            CargaFiltros()
        End If

    End Sub
    ''' <summary>
    ''' Saves the condition list. When not creating a new filter and conditions exist, the focused
    ''' stored filter is updated through EditaFiltro. Otherwise a new row is inserted when
    ''' conditions exist. A new filter with an empty list does nothing.
    ''' </summary>
    Private Sub GuardaFiltro()

        If Me.bNuevoFiltro = False And lstSql.ItemCount > 0 Then
            'Modifico filtro seleccionado en GridView
            EditaFiltro()
            Exit Sub
        End If

        Dim x As Integer
        Dim SQL As String
        Dim strElementos As String
        Dim strValores As String
        Dim Filtro As String
        Dim FiltroSql As String

        Filtro = ""
        FiltroSql = ""

        If Me.lstSql.ItemCount > 0 Then

            ' Joins the items the same way EditaFiltro does, so inserted and updated filters share
            ' one format.
            For x = 0 To lstSql.ItemCount - 1
                Me.lstSql.SelectedIndex = x
                Me.lstFrase.SelectedIndex = x

                FiltroSql = FiltroSql & Me.lstSql.Text
                Filtro = Filtro & Me.lstFrase.Text

            Next x
            FiltroSql = Replace(FiltroSql, "'", "´")

            ' The new key comes from objFunciones.ContadorPorMaximo over the idInfoCon column of
            ' InformesFiltros.
            Dim IDnewinf As Integer = objFunciones.ContadorPorMaximo("InformesFiltros", "idInfoCon")
            ' Column names and values are built as two parallel lists, so each column appended
            ' here needs its value at the same position. The integer id is turned into text by the
            ' assignment.
            strElementos = "idInfoCon"
            strValores = IDnewinf

            strElementos = strElementos & ",Informe"
            strValores = strValores & ",'" & Replace(Trim(sNombreInforme), "'", "''") & "'"

            strElementos = strElementos & ",strFiltro"
            strValores = strValores & ",'" & Replace(Trim(Filtro), "'", "''") & "'"

            strElementos = strElementos & ",strFiltroSql"
            strValores = strValores & ",'" & Trim(FiltroSql) & "'"

            ' Example: VALUES (5,'Ventas','Importe mayor que 10','T.Importe >10') under columns
            ' idInfoCon,Informe,strFiltro,strFiltroSql.
            SQL = "INSERT INTO InformesFiltros (" & strElementos & ") VALUES (" & strValores & ")"
            objFunciones.ExecuteSql(SQL, False, Nothing)

            ' The grid is reloaded and new-filter mode ends, so the grid can be used again.
            CargaFiltros()
            bNuevoFiltro = False
            btnGuardar.Visible = False
            Me.grdFiltros.Enabled = True

        End If

    End Sub
    ''' <summary>
    ''' Builds the WHERE clause from lstSql and the ORDER BY from the three sort combos. It passes
    ''' them, the joined phrase and the group to a new frmVisorInfoNew, then calls MuestraInformes
    ''' with the current report name.
    ''' </summary>
    Private Sub TiraReport(Impresora As Boolean, Optional bNoPideImpresora As Boolean = False)
        'Tira Report de los datos introducidos
        Dim x As Integer
        Dim strWhere As String
        Dim strOrder As String
        Dim strOrdena As String
        Dim strCampoOrden As String
        Dim strSql As String
        Dim strFrase As String

        If strWhere = "" Then
            If Me.lstSql.ItemCount > 0 Then
                ' Both lists are joined item by item, as the save methods do. The SQL goes into
                ' the WHERE clause and the phrase goes to the viewer.
                For x = 0 To lstSql.ItemCount - 1
                    Me.lstSql.SelectedIndex = x
                    Me.lstFrase.SelectedIndex = x

                    strSql = strSql & Me.lstSql.Text
                    strFrase = strFrase & Me.lstFrase.Text

                Next x
                ' Example: items "T.a =1" and " OR T.b >2" give " WHERE T.a =1 OR T.b >2".
                strWhere = " WHERE " & strSql
            Else
                strWhere = ""
            End If
        End If

        If strOrder = "" Then
            If strCampoOrden <> "" Then
                If Me.cboAscDesc.SelectedIndex = 0 Then strOrdena = "ASC" Else strOrdena = "DESC"
                strOrder = " ORDER BY " & strCampoOrden
                strOrder = strOrder & " " & strOrdena
            Else
                ' The direction is chosen once from cboAscDesc (index 0 is Ascendente) and applied
                ' to every sort key. Each key is written as table.column, with the table taken
                ' from the matching cboTablaOrdena combo.
                If Me.cboAscDesc.SelectedIndex = 0 Then strOrdena = " ASC" Else strOrdena = " DESC"
                strOrder = " ORDER BY "
                If strCampoOrden <> "" Then
                    strOrder = strOrder & strCampoOrden & ", "
                End If
                If Me.cboCampoOrdenaReal.Text <> "" Then
                    strOrder = strOrder & Me.cboTablaOrdena.Text & "." & Me.cboCampoOrdenaReal.Text & strOrdena
                Else
                    ' With no first key the clause is emptied here, so the second and third keys
                    ' below restart it with " ORDER BY ".
                    strOrder = ""
                End If
                If Me.cboCampoOrdenaReal2.Text <> "" Then
                    ' Example: keys Clientes.Nombre and Ventas.Fecha with Descendente give " ORDER
                    ' BY Clientes.Nombre DESC, Ventas.Fecha DESC". With only the second key set
                    ' the result is " ORDER BY Ventas.Fecha DESC".
                    strOrder = If(strOrder = "", " ORDER BY ", strOrder & ", ") & Me.cboTablaOrdena2.Text & "." & Me.cboCampoOrdenaReal2.Text & strOrdena
                End If
                If Me.cboCampoOrdenaReal3.Text <> "" Then
                    strOrder = If(strOrder = "", " ORDER BY ", strOrder & ", ") & Me.cboTablaOrdena3.Text & "." & Me.cboCampoOrdenaReal3.Text & strOrdena
                End If

            End If
        End If

        With New frmVisorInfoNew
            .sGrupo = strGrupo
            .sWhere = strWhere
            .sOrden = strOrder
            ' bFormato False matches the bFormato=0 condition used to list the reports.
            .bFormato = False
            .sFiltro = strFrase
            .MuestraInformes(sNombreInforme)
        End With
    End Sub
    ''' <summary>
    ''' Appends one condition to both lists at the same index, the phrase to lstFrase and the SQL
    ''' fragment to lstSql. An operator is required, or focus goes back to it. The first condition
    ''' has no connector. Later ones start with the chosen connector padded with spaces. The field
    ''' type comes from cboTipoCampo, but any real column whose name starts with "b" is treated as
    ''' Boolean.
    ''' </summary>
    Private Sub AgregarFiltro()

        If Me.cboOperadores.Text = "" Then
            Me.cboOperadores.Focus()
            Exit Sub
        End If

        Dim sCondi As String
        Dim sCondiSql As String
        Dim sTipoCampo As String

        If Me.lstSql.ItemCount = 0 Then
            sCondi = ""
            sCondiSql = ""
        Else
            sCondi = " " & Me.cboCondi.Text & " "
            sCondiSql = " " & Me.cboCondiSql.Text & " "
        End If

        sTipoCampo = cboTipoCampo.Text
        If Strings.Left(Me.cboCampoReal.Text, 1) = "b" Then
            sTipoCampo = "Boolean"
        End If
        ' Types may arrive as names or as the numeric codes in each Case, and either form picks
        ' the same branch.
        Select Case sTipoCampo
            Case "Boolean", 11
                lstFrase.Items.Add(sCondi & Me.cboCampos.Text & Me.cboOperadores.Text & Me.chkSiNo.Text)
                ' A VB True converts to -1, so Checked * -1 gives 1 when ticked and 0 when not.
                ' Example: "Clientes.bActivo=1".
                lstSql.Items.Add(sCondiSql & Me.cboTablaCampo.Text & "." & Me.cboCampoReal.Text & "=" & Me.chkSiNo.Checked * -1)
            Case "DateTime", 135, 7
                If Me.cboOperadores.Text <> " entre " Then
                    lstFrase.Items.Add(sCondi & Me.cboCampos.Text & Me.cboOperadores.Text & Me.Fecha1.EditValue & " ")
                    ' Date and string SQL operators already end with an opening quote (for example
                    ' " ='"), so only the closing quote is added. The date is written as
                    ' EditValue's string form.
                    lstSql.Items.Add(sCondiSql & Me.cboTablaCampo.Text & "." & Me.cboCampoReal.Text & Me.cboOperadorSql.Text & Me.Fecha1.EditValue & "'")
                Else
                    lstFrase.Items.Add(sCondi & Me.cboCampos.Text & Me.cboOperadores.Text & Me.Fecha1.EditValue & " y " & Me.Fecha2.EditValue & " ")
                    ' Example: " BETWEEN '" then the first date, "' AND '" and the second date,
                    ' then the closing quote.
                    lstSql.Items.Add(sCondiSql & Me.cboTablaCampo.Text & "." & Me.cboCampoReal.Text & Me.cboOperadorSql.Text & Me.Fecha1.EditValue & "'" & " AND " & "'" & Me.Fecha2.EditValue & "'")
                End If
            Case "String", 200 To 203
                If Me.cboOperadores.Text <> " entre " Then
                    lstFrase.Items.Add(sCondi & Me.cboCampos.Text & Me.cboOperadores.Text & Me.txtCriterio1.Text & " ")
                    If Me.cboOperadores.Text = " empieza por " Or Me.cboOperadores.Text = " no empieza por " Or
                      Me.cboOperadores.Text = " contiene " Or Me.cboOperadores.Text = " no contiene " Then
                        ' The trailing % makes "empieza por" a prefix match. The "contiene"
                        ' operators already begin with %, so entering Ana gives LIKE '%Ana%'.
                        lstSql.Items.Add(sCondiSql & Me.cboTablaCampo.Text & "." & Me.cboCampoReal.Text & Me.cboOperadorSql.Text & Replace(Me.txtCriterio1.Text, "'", "''") & "%'")
                    Else
                        lstSql.Items.Add(sCondiSql & Me.cboTablaCampo.Text & "." & Me.cboCampoReal.Text & Me.cboOperadorSql.Text & Replace(Me.txtCriterio1.Text, "'", "''") & "'")
                    End If
                Else
                    lstFrase.Items.Add(sCondi & Me.cboCampos.Text & Me.cboOperadores.Text & Me.txtCriterio1.Text & " y " & Me.txtCriterio2.Text & " ")
                    lstSql.Items.Add(sCondiSql & Me.cboTablaCampo.Text & "." & Me.cboCampoReal.Text & Me.cboOperadorSql.Text & Replace(Me.txtCriterio1.Text, "'", "''") & "' AND '" & Replace(Me.txtCriterio2.Text, "'", "''") & "'")
                End If
            ' Numeric types are checked by ValorNumerico. If a value does not parse, focus returns
            ' to its box and nothing is added to either list.
            Case Else
                Dim sValor1 As String = ""
                Dim sValor2 As String = ""
                If Not ValorNumerico(Me.txtCriterio1.Text, sValor1) Then
                    Me.txtCriterio1.Focus()
                    Exit Sub
                End If
                If Me.cboOperadores.Text <> " entre " Then
                    lstFrase.Items.Add(sCondi & Me.cboCampos.Text & Me.cboOperadores.Text & Me.txtCriterio1.Text)
                    ' The phrase shows the text as typed, while the SQL gets the invariant form
                    ' from ValorNumerico, so "1e3" is written as 1000.
                    lstSql.Items.Add(sCondiSql & Me.cboTablaCampo.Text & "." & Me.cboCampoReal.Text & Me.cboOperadorSql.Text & sValor1)
                Else
                    If Not ValorNumerico(Me.txtCriterio2.Text, sValor2) Then
                        Me.txtCriterio2.Focus()
                        Exit Sub
                    End If
                    lstFrase.Items.Add(sCondi & Me.cboCampos.Text & Me.cboOperadores.Text & Me.txtCriterio1.Text & " y " & Me.txtCriterio2.Text)
                    lstSql.Items.Add(sCondiSql & Me.cboTablaCampo.Text & "." & Me.cboCampoReal.Text & Me.cboOperadorSql.Text & sValor1 & " AND " & sValor2)
                End If
        End Select
        ' The value boxes are cleared only after a condition was added.
        Me.txtCriterio1.Text = ""
        Me.txtCriterio2.Text = ""

        If Me.lstSql.ItemCount = 0 Then
            btnGuardar.Visible = False
            btnNuevoFiltro.Visible = True
            Me.cmdAgregarAFiltro.Enabled = False
        Else
            ' Once a condition exists, Save is shown and New Filter is hidden.
            btnGuardar.Visible = True
            btnNuevoFiltro.Visible = False
            Me.cmdAgregarAFiltro.Enabled = True
        End If

        Me.cboCampos.Focus()
    End Sub
    ''' <summary>
    ''' Trims the text and parses it with invariant culture and Float style: sign, decimal point and
    ''' exponent are allowed, thousands separators are not. On success it returns True and the
    ''' invariant string of the value. Otherwise it returns False and an empty sValor. Example: "
    ''' -2.50 " gives "-2.50", while "1,5" fails.
    ''' </summary>
    Private Function ValorNumerico(ByVal sTexto As String, ByRef sValor As String) As Boolean
        Dim dValor As Decimal
        If Decimal.TryParse(Trim(sTexto), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dValor) Then
            sValor = dValor.ToString(Globalization.CultureInfo.InvariantCulture)
            Return True
        End If
        sValor = ""
        Return False
    End Function
    Private Sub cmdAgregarAFiltro_Click(sender As Object, e As EventArgs) Handles cmdAgregarAFiltro.Click
        AgregarFiltro()
    End Sub
    Private Sub cboCampoOrdena_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCampoOrdena.SelectedIndexChanged
        ' The alias combo and the real-column combo are index-aligned. Setting the real one also
        ' moves cboTablaOrdena through its own handler.
        Me.cboCampoOrdenaReal.SelectedIndex = Me.cboCampoOrdena.SelectedIndex
    End Sub
    Private Sub cboCampoOrdena_KeyDown(sender As Object, e As KeyEventArgs) Handles cboCampoOrdena.KeyDown
        ' Delete clears the first sort key and every later one, and disables the third key until a
        ' second key is chosen again.
        If e.KeyCode = Keys.Delete Then
            Me.cboCampoOrdena.SelectedIndex = -1
            Me.cboCampoOrdenaReal.SelectedIndex = -1
            Me.cboTablaOrdena.SelectedIndex = -1

            Me.cboCampoOrdena2.SelectedIndex = -1
            Me.cboCampoOrdenaReal2.SelectedIndex = -1
            Me.cboTablaOrdena2.SelectedIndex = -1

            Me.cboCampoOrdena3.SelectedIndex = -1
            Me.cboCampoOrdenaReal3.SelectedIndex = -1
            Me.cboTablaOrdena3.SelectedIndex = -1

            Me.cboCampoOrdena3.Enabled = False
        End If
        If e.KeyCode = Keys.Return Then
            Me.cboCampoOrdena2.Focus()
        End If
    End Sub
    Private Sub cboCampoOrdena2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCampoOrdena2.SelectedIndexChanged
        Me.cboCampoOrdenaReal2.SelectedIndex = Me.cboCampoOrdena2.SelectedIndex
        ' A third sort key becomes available only after a second key is chosen.
        Me.cboCampoOrdena3.Enabled = True
    End Sub
    Private Sub cboCampoOrdena2_KeyDown(sender As Object, e As KeyEventArgs) Handles cboCampoOrdena2.KeyDown
        ' Deleting the second key also clears the third, so no third key is left without a second.
        If e.KeyCode = Keys.Delete Then
            Me.cboCampoOrdena2.SelectedIndex = -1
            Me.cboCampoOrdenaReal2.SelectedIndex = -1
            Me.cboTablaOrdena2.SelectedIndex = -1

            Me.cboCampoOrdena3.SelectedIndex = -1
            Me.cboCampoOrdenaReal3.SelectedIndex = -1
            Me.cboTablaOrdena3.SelectedIndex = -1

            Me.cboCampoOrdena3.Enabled = False
        End If
        If e.KeyCode = Keys.Return Then
            If Me.cboCampoOrdena3.Enabled Then
                Me.cboCampoOrdena3.Focus()
            Else
                Me.cboAscDesc.Focus()
            End If
        End If
    End Sub
    Private Sub cboCampoOrdena3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCampoOrdena3.SelectedIndexChanged
        Me.cboCampoOrdenaReal3.SelectedIndex = Me.cboCampoOrdena3.SelectedIndex
    End Sub
    Private Sub cboCampoOrdena3_KeyDown(sender As Object, e As KeyEventArgs) Handles cboCampoOrdena3.KeyDown
        If e.KeyCode = Keys.Delete Then
            Me.cboCampoOrdena3.SelectedIndex = -1
            Me.cboCampoOrdenaReal3.SelectedIndex = -1
            Me.cboTablaOrdena3.SelectedIndex = -1
        End If
        If e.KeyCode = Keys.Return Then
            Me.cboAscDesc.Focus()
        End If
    End Sub

    ''' <summary>
    ''' This completes the chain from alias to real column to table for each sort key, all by the
    ''' same index.
    ''' </summary>
    Private Sub cboCampoOrdenaReal_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCampoOrdenaReal.SelectedIndexChanged
        Me.cboTablaOrdena.SelectedIndex = Me.cboCampoOrdenaReal.SelectedIndex
    End Sub
    Private Sub cboCampoOrdenaReal2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCampoOrdenaReal2.SelectedIndexChanged
        Me.cboTablaOrdena2.SelectedIndex = Me.cboCampoOrdenaReal2.SelectedIndex
    End Sub
    Private Sub cboCampoOrdenaReal3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCampoOrdenaReal3.SelectedIndexChanged
        Me.cboTablaOrdena3.SelectedIndex = Me.cboCampoOrdenaReal3.SelectedIndex
    End Sub
    Private Sub cboCampoReal_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCampoReal.SelectedIndexChanged
        ' Keeps the table prefix used in each SQL fragment in step with the chosen real column.
        Me.cboTablaCampo.SelectedIndex = Me.cboCampoReal.SelectedIndex
    End Sub
    Private Sub cboCampos_KeyDown(sender As Object, e As KeyEventArgs) Handles cboCampos.KeyDown
        If e.KeyCode = Keys.Return Then Me.cboOperadores.Focus()
    End Sub
    Private Sub cboCondi_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCondi.SelectedIndexChanged
        ' The phrase and SQL connector combos are aligned by index: " además " with AND and "
        ' o_bién " with OR, as filled in Load.
        Me.cboCondiSql.SelectedIndex = Me.cboCondi.SelectedIndex
    End Sub
    Private Sub cboCondi_KeyDown(sender As Object, e As KeyEventArgs) Handles cboCondi.KeyDown
        If e.KeyCode = Keys.Return Then Me.cboCampos.Focus()
    End Sub
    ''' <summary>
    ''' Hides every value editor, then shows only those fitting the field type and operator. "entre"
    ''' needs two values and the "y" label. Numeric editors get mask "d" and start at 0. Focus then
    ''' moves to the visible editor.
    ''' </summary>
    Private Sub cboOperadores_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboOperadores.SelectedIndexChanged

        Me.lblY.Visible = False
        Me.txtCriterio1.Visible = False
        Me.txtCriterio2.Visible = False
        Me.Fecha1.Visible = False
        Me.Fecha2.Visible = False
        Me.chkSiNo.Visible = False

        ' The operator lists are filled in pairs, so the same index gives the SQL counterpart of
        ' the chosen phrase.
        cboOperadorSql.SelectedIndex = Me.cboOperadores.SelectedIndex

        If Me.cboOperadores.Text = " entre " Then
            Me.lblY.Visible = True
            Select Case Me.cboTipoCampo.Text
                Case "DateTime", 135, 7
                    Me.Fecha1.Visible = True
                    Me.Fecha2.Visible = True
                Case "String", 200 To 203
                    Me.txtCriterio1.Visible = True
                    Me.txtCriterio2.Visible = True
                    Me.txtCriterio1.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
                    Me.txtCriterio2.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
                Case Else
                    Me.txtCriterio1.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    Me.txtCriterio1.Properties.Mask.EditMask = "d"
                    Me.txtCriterio1.Properties.Mask.UseMaskAsDisplayFormat = True
                    Me.txtCriterio1.EditValue = 0
                    Me.txtCriterio1.Visible = True

                    Me.txtCriterio2.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    Me.txtCriterio2.Properties.Mask.EditMask = "d"
                    Me.txtCriterio2.Properties.Mask.UseMaskAsDisplayFormat = True
                    Me.txtCriterio2.EditValue = 0
                    Me.txtCriterio2.Visible = True
            End Select
        Else
            Select Case Me.cboTipoCampo.Text
                Case "String", 200 To 203
                    Me.txtCriterio1.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
                    Me.txtCriterio1.Visible = True
                Case 135, 7
                    Me.Fecha1.Visible = True
                Case 11
                    Me.chkSiNo.Visible = True
                Case Else
                    Me.txtCriterio1.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    Me.txtCriterio1.Properties.Mask.EditMask = "d"
                    Me.txtCriterio1.Properties.Mask.UseMaskAsDisplayFormat = True
                    Me.txtCriterio1.EditValue = 0
                    Me.txtCriterio1.Visible = True
            End Select
            Me.txtCriterio2.Visible = False
            Me.Fecha2.Visible = False
        End If

        If Me.cboOperadores.Text <> "" Then
            ' If several editors were visible, the last Focus call wins.
            If Me.txtCriterio1.Visible Then Me.txtCriterio1.Focus()
            If Me.Fecha1.Visible Then Me.Fecha1.Focus()
            If Me.chkSiNo.Visible Then Me.chkSiNo.Focus()
        Else
            Me.cboOperadores.Focus()
        End If

        ' The wizard's cancel button is disabled once an operator is chosen.
        Me.WizardControl1.UseCancelButton = False

    End Sub
    Private Sub cboOperadores_KeyDown(sender As Object, e As KeyEventArgs) Handles cboOperadores.KeyDown
        If e.KeyCode = Keys.Return Then
            If Me.cboOperadores.Text <> "" Then
                If Me.txtCriterio1.Visible Then Me.txtCriterio1.Focus()
                If Me.Fecha1.Visible Then Me.Fecha1.Focus()
                If Me.chkSiNo.Visible Then Me.chkSiNo.Focus()
            Else
                Me.cboOperadores.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the phrase and SQL operator lists in pairs for the type of the chosen field and
    ''' shows its default value editor. Date and string SQL operators end with an opening quote and
    ''' numeric ones do not, and AgregarFiltro builds its fragments on that rule.
    ''' </summary>
    Private Sub cboTipoCampo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTipoCampo.SelectedIndexChanged

        cboOperadores.Properties.Items.Clear()
        cboOperadorSql.Properties.Items.Clear()

        Me.txtCriterio1.Visible = False
        Me.txtCriterio2.Visible = False
        Me.Fecha1.Visible = False
        Me.Fecha2.Visible = False
        Me.chkSiNo.Visible = False

        Dim sTipoCampo As String
        sTipoCampo = cboTipoCampo.Text
        ' Same rule as in AgregarFiltro: a real column starting with "b" is treated as Boolean
        ' whatever its type.
        If Strings.Left(Me.cboCampoReal.Text, 1) = "b" Then
            sTipoCampo = "Boolean"
        End If
        Select Case sTipoCampo
            Case "Boolean", 11
                cboOperadores.Properties.Items.Add(" igual a ")
                cboOperadorSql.Properties.Items.Add(" =")

                cboOperadores.Properties.Items.Add(" igual a ")

                Me.chkSiNo.Visible = True
            Case "DateTime", 135, 7
                cboOperadores.Properties.Items.Add(" igual a ")
                cboOperadorSql.Properties.Items.Add(" ='")

                cboOperadores.Properties.Items.Add(" entre ")
                cboOperadorSql.Properties.Items.Add(" BETWEEN '")

                cboOperadores.Properties.Items.Add(" distinto a ")
                cboOperadorSql.Properties.Items.Add(" <>'")
                cboOperadores.Properties.Items.Add(" menor que ")
                cboOperadorSql.Properties.Items.Add(" <'")
                cboOperadores.Properties.Items.Add(" mayor que ")
                cboOperadorSql.Properties.Items.Add(" >'")
                cboOperadores.Properties.Items.Add(" menor o igual que ")
                cboOperadorSql.Properties.Items.Add(" <='")
                cboOperadores.Properties.Items.Add(" mayor o igual que ")
                cboOperadorSql.Properties.Items.Add(" >='")
                Me.Fecha1.Visible = True
            Case "String", 200 To 203
                cboOperadores.Properties.Items.Add(" igual a ")
                cboOperadorSql.Properties.Items.Add(" ='")

                cboOperadores.Properties.Items.Add(" entre ")
                cboOperadorSql.Properties.Items.Add(" BETWEEN '")

                cboOperadores.Properties.Items.Add(" distinto a ")
                cboOperadorSql.Properties.Items.Add(" <>'")
                cboOperadores.Properties.Items.Add(" empieza por ")
                cboOperadorSql.Properties.Items.Add(" LIKE '")
                cboOperadores.Properties.Items.Add(" no empieza por ")
                cboOperadorSql.Properties.Items.Add(" NOT LIKE '")
                cboOperadores.Properties.Items.Add(" menor que ")
                cboOperadorSql.Properties.Items.Add(" <'")
                cboOperadores.Properties.Items.Add(" mayor que ")
                cboOperadorSql.Properties.Items.Add(" >'")
                cboOperadores.Properties.Items.Add(" menor o igual que ")
                cboOperadorSql.Properties.Items.Add(" <='")
                cboOperadores.Properties.Items.Add(" mayor o igual que ")
                cboOperadorSql.Properties.Items.Add(" >='")
                cboOperadores.Properties.Items.Add(" contiene ")
                ' The % before the value lets "contiene" match anywhere. AgregarFiltro adds the
                ' trailing %.
                cboOperadorSql.Properties.Items.Add(" LIKE '%")
                cboOperadores.Properties.Items.Add(" no contiene ")
                cboOperadorSql.Properties.Items.Add(" NOT LIKE '%")
                Me.txtCriterio1.Visible = True
            Case Else
                cboOperadores.Properties.Items.Add(" igual a ")
                cboOperadorSql.Properties.Items.Add(" =")

                cboOperadores.Properties.Items.Add(" entre ")
                cboOperadorSql.Properties.Items.Add(" BETWEEN ")

                cboOperadores.Properties.Items.Add(" distinto a ")
                cboOperadorSql.Properties.Items.Add(" <>")
                cboOperadores.Properties.Items.Add(" menor que ")
                cboOperadorSql.Properties.Items.Add(" <")
                cboOperadores.Properties.Items.Add(" mayor que ")
                cboOperadorSql.Properties.Items.Add(" >")
                cboOperadores.Properties.Items.Add(" menor o igual que ")
                cboOperadorSql.Properties.Items.Add(" <=")
                cboOperadores.Properties.Items.Add(" mayor o igual que ")
                cboOperadorSql.Properties.Items.Add(" >=")
                Me.txtCriterio1.Visible = True

        End Select

        ' Selecting the first operator raises cboOperadores_SelectedIndexChanged, which picks the
        ' value editors.
        cboOperadores.SelectedIndex = 0

    End Sub
    Private Sub chkSiNo_Click(sender As Object, e As EventArgs) Handles chkSiNo.Click
        ' The phrase records this Si/No text, while the SQL uses the Checked state.
        If Me.chkSiNo.Text = "No" Then
            Me.chkSiNo.Text = "Si"
        Else
            Me.chkSiNo.Text = "No"
        End If
    End Sub
    Private Sub chkSiNo_KeyDown(sender As Object, e As KeyEventArgs) Handles chkSiNo.KeyDown
        If e.KeyCode = Keys.Return Then Me.cboCondi.Focus()
    End Sub
    Private Sub Fecha1_KeyDown(sender As Object, e As KeyEventArgs) Handles Fecha1.KeyDown
        If e.KeyCode = Keys.Return Then
            If Me.Fecha2.Visible Then
                Me.Fecha2.Focus()
            Else
                Me.cmdAgregarAFiltro.Focus()
            End If
        End If
    End Sub
    Private Sub Fecha2_KeyDown(sender As Object, e As KeyEventArgs) Handles Fecha2.KeyDown
        If e.KeyCode = Keys.Return Then Me.cmdAgregarAFiltro.Focus()
    End Sub
    Private Sub frmInformesList_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F11 or Escape closes the form.
        If e.KeyCode = Keys.F11 Or e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    ''' <summary>
    ''' Fills the connector pair and the sort direction. Index 0 of cboAscDesc is Ascendente, which
    ''' TiraReport turns into ASC.
    ''' </summary>
    Private Sub frmInformesList_Load(sender As Object, e As EventArgs) Handles Me.Load

        objFunciones.InicializaForm(Me, "")

        Me.cboCondi.Properties.Items.Add(" además ")
        Me.cboCondi.Properties.Items.Add(" o_bién ")
        Me.cboCondiSql.Properties.Items.Add("AND")
        Me.cboCondiSql.Properties.Items.Add("OR")
        Me.cboCondi.SelectedIndex = 0

        Me.cboAscDesc.Properties.Items.Add("Ascendente")
        Me.cboAscDesc.Properties.Items.Add("Descendente")
        Me.cboAscDesc.SelectedIndex = 0

    End Sub
    Private Sub cboCampos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCampos.SelectedIndexChanged
        ' cboCampoReal is set before cboTipoCampo so that the type handler, which checks the real
        ' column's "b" prefix, reads the new field. The operator is then cleared so one must be
        ' picked for this field.
        Me.cboCampoReal.SelectedIndex = Me.cboCampos.SelectedIndex
        Me.cboTipoCampo.SelectedIndex = Me.cboCampos.SelectedIndex
        Me.cboOperadores.SelectedIndex = -1
    End Sub
    Private Sub txtCriterio1_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCriterio1.KeyDown
        If e.KeyCode = Keys.Return Then
            If Me.txtCriterio2.Visible Then
                Me.txtCriterio2.Focus()
            Else
                Me.cmdAgregarAFiltro.Focus()
            End If
        End If
    End Sub
    Private Sub txtCriterio2_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCriterio2.KeyDown
        If e.KeyCode = Keys.Return Then Me.cmdAgregarAFiltro.Focus()
    End Sub
    ''' <summary>
    ''' When the dropdown closes, the report name comes from the focused lookup row. With no report
    ''' nothing is loaded. Otherwise its fields and stored filters are loaded.
    ''' </summary>
    Private Sub slueInformes_QueryCloseUp(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles slueInformes.QueryCloseUp
        sNombreInforme = slueInformesView.GetFocusedRowCellValue("sNombreReport")
        If sNombreInforme = "" Then
            Exit Sub
        End If
        LlenaListaCampos()
        btnNuevoFiltro.Visible = True
    End Sub
    Private Sub nbVistaPrevia_ElementClick(sender As Object, e As NavElementEventArgs) Handles nbVistaPrevia.ElementClick
        ' Running without conditions needs confirmation, since the report would then show every
        ' record.
        If Me.lstFrase.Items.Count = 0 Then
            Dim respuesta As MsgBoxResult
            respuesta = objMsgBoxVoz.Show("No ha introducido ningún filtro. Si continúa, se visualizarán todos los registros. ¿Desea continuar?", False, True, False, "", "")
            If respuesta <> vbYes Then
                Exit Sub
            End If
        End If
        TiraReport(False, False)
    End Sub
    ''' <summary>
    ''' Rebuilds both condition lists from the focused stored filter by splitting its strings at
    ''' spaces and rejoining the words. In the phrase, the words "además" and "o_bién" start a new
    ''' item. In the SQL, ´ becomes a quote again and "AND" or "OR" start a new item, except the AND
    ''' inside a BETWEEN. bNuevoFiltro is cleared, so a later save updates this filter.
    ''' </summary>
    Private Sub grdFiltrosView_DoubleClick(sender As Object, e As EventArgs) Handles grdFiltrosView.DoubleClick

        Me.lstFrase.Items.Clear()
        Dim x As Integer
        Dim FiltroS As String
        Dim AgregaChar As String
        Dim AgregaFrase As String
        Dim Caracter As String
        Dim SqlGuardada As String
        Dim strBetween As String
        AgregaFrase = ""
        AgregaChar = ""
        For x = 1 To Len(Me.grdFiltrosView.GetFocusedRowCellValue("strFiltro"))
            Caracter = Mid$(Me.grdFiltrosView.GetFocusedRowCellValue("strFiltro"), x, 1)
            If Caracter <> " " Then
                AgregaChar = AgregaChar & Caracter
            Else
                ' Example: "Importe mayor que 10 además Nombre igual a Ana" becomes "Importe mayor
                ' que 10 " and "además Nombre igual a Ana".
                If AgregaChar = "además" Or AgregaChar = "o_bién" Then
                    Me.lstFrase.Items.Add(AgregaFrase)
                    AgregaFrase = AgregaChar & Caracter
                    AgregaChar = ""
                Else
                    AgregaFrase = AgregaFrase & AgregaChar & Caracter
                    AgregaChar = ""
                End If
            End If
        Next x
        Me.lstFrase.Items.Add(AgregaFrase & AgregaChar)

        Me.lstSql.Items.Clear()
        FiltroS = ""
        AgregaChar = ""
        strBetween = ""
        SqlGuardada = Replace(Me.grdFiltrosView.GetFocusedRowCellValue("strFiltroSql"), "´", "'")
        For x = 1 To Len(SqlGuardada)
            Caracter = Mid$(SqlGuardada, x, 1)
            If Caracter <> " " Then
                AgregaChar = AgregaChar & Caracter
            Else

                ' After BETWEEN, the next AND is renamed so it stays inside the current item. "T.a
                ' BETWEEN 1 AND 5 AND T.b =2" splits into "T.a BETWEEN 1  AND 5 " (a doubled space
                ' before AND) and "AND T.b =2".
                If strBetween <> "" And AgregaChar = "AND" Then
                    AgregaChar = " AND"
                    strBetween = ""
                End If

                If AgregaChar = "AND" Or AgregaChar = "OR" Then
                    Me.lstSql.Items.Add(FiltroS)
                    FiltroS = AgregaChar & Caracter
                    AgregaChar = ""
                Else
                    If AgregaChar = "BETWEEN" Then strBetween = AgregaChar
                    FiltroS = FiltroS & AgregaChar & Caracter
                    AgregaChar = ""
                End If
            End If
        Next x
        ' The last word has no trailing space, so it is added here.
        Me.lstSql.Items.Add(FiltroS & AgregaChar)
        bNuevoFiltro = False
        Me.btnNuevoFiltro.Visible = False
        Me.btnGuardar.Visible = False
        Me.btnCancelar.Visible = True
        Me.cmdAgregarAFiltro.Enabled = True
        ' The wizard moves to the condition page with the loaded filter ready to run or edit.
        Me.WizardControl1.SetNextPage()
    End Sub
    Private Sub grdFiltrosView_KeyDown(sender As Object, e As KeyEventArgs) Handles grdFiltrosView.KeyDown
        ' Delete removes the focused stored filter, but only when the grid has rows.
        If e.KeyCode = Keys.Delete And Me.grdFiltrosView.RowCount <> 0 Then
            EliminaFiltro()
        End If
    End Sub
    Private Sub lstFrase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFrase.SelectedIndexChanged
        ' Keeps lstSql on the same index as lstFrase, which the loops that select each index
        ' before reading Text rely on.
        Me.lstSql.SelectedIndex = Me.lstFrase.SelectedIndex
    End Sub
    Private Sub frmInformesList_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If bActivate = False Then slueInformes.ShowPopup()
        bActivate = True
    End Sub
    Private Sub slueInformes_Popup(sender As Object, e As EventArgs) Handles slueInformes.Popup
        objFunciones.sluePopupIntro(sender, e)
    End Sub
    Private Sub WizardControl1_NextClick(sender As Object, e As WizardCommandButtonClickEventArgs) Handles WizardControl1.NextClick
        ' Without a chosen report the wizard goes back to the first page. Otherwise any half-built
        ' condition list is discarded and the page starts waiting for New Filter.
        If Me.slueInformes.EditValue = "" Then
            objMsgBoxVoz.Show("Seleccione un Informe", False, False, False, "", "")
            WizardControl1.SelectedPageIndex = 0
            Me.slueInformes.Focus()
        Else
            Me.bNuevoFiltro = False
            Me.lstFrase.Items.Clear()
            Me.lstSql.Items.Clear()
            Me.btnGuardar.Visible = False
            Me.btnCancelar.Visible = False
            Me.btnNuevoFiltro.Visible = True
            Me.cmdAgregarAFiltro.Enabled = False
            Me.grdFiltros.Enabled = True
        End If
    End Sub
    Private Sub btnCancelar_ElementClick(sender As Object, e As NavElementEventArgs) Handles btnCancelar.ElementClick
        ' Drops the conditions being built and returns to the state before New Filter, with the
        ' grid usable again.
        bNuevoFiltro = False
        Me.lstFrase.Items.Clear()
        Me.lstSql.Items.Clear()
        Me.btnGuardar.Visible = False
        Me.btnNuevoFiltro.Visible = True
        Me.cmdAgregarAFiltro.Enabled = False
        Me.grdFiltros.Enabled = True
        Me.btnCancelar.Visible = False
    End Sub
    Private Sub btnGuardar_ElementClick(sender As Object, e As NavElementEventArgs) Handles btnGuardar.ElementClick
        GuardaFiltro()
    End Sub
    Private Sub btnNuevoFiltro_ElementClick(sender As Object, e As NavElementEventArgs) Handles btnNuevoFiltro.ElementClick
        ' The grid is disabled so the focused stored filter cannot change while a new one is
        ' built, and bNuevoFiltro makes GuardaFiltro insert.
        bNuevoFiltro = True
        Me.lstFrase.Items.Clear()
        Me.lstSql.Items.Clear()
        Me.btnGuardar.Visible = False
        Me.grdFiltros.Enabled = False
        Me.btnNuevoFiltro.Visible = False
        Me.cmdAgregarAFiltro.Enabled = True
        Me.cboCampos.Focus()
        Me.btnCancelar.Visible = True
    End Sub
    Private Sub frmInformesList_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Child objects are handed to objFunciones.DisposeAll, then the form itself is disposed.
        objFunciones.DisposeAll(Me)
        Me.Dispose()
    End Sub
End Class
