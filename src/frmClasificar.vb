' Maintains the InformesClasi rows of one report, named by sNombreInforme: it lists them in a grid
' and adds, edits or deletes them through objFunciones helpers. The mode is held in sModo as
' CONSULTAS, ALTAS or EDITAR, and it decides which buttons are visible, whether typing is allowed
' and how Aceptar saves. The constructor fills the table combo, and LlenaCampos fills the field
' and type combos from a query's columns. Each record's key in txtIdInforme is the report name
' joined to the field name. A grid double-click loads a row into the controls before Editar or
' Borrar act on it.
Imports Funciones

Public Class frmClasificar

    Public sNombreInforme As String
    ''' <summary>
    ''' Base caption; Altas, Editar and Cancelar append the current mode in brackets.
    ''' </summary>
    Private mMeCaption As String = "Campos a pedir en la clasificación del informe"
    Private obClasi As struDatos
    ''' <summary>
    ''' Starts in CONSULTAS, so the form's KeyPress handler rejects typing until Nuevo switches to
    ''' ALTAS.
    ''' </summary>
    Private sModo As String = "CONSULTAS"
    ''' <summary>
    ''' Last table chosen, saved when cboTablaCampo loses focus; Altas and Aceptar put it back so
    ''' several fields can be added for the same table.
    ''' </summary>
    Private TablaCtrl As String
    'FormClasificar
    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        LlenaTablas()

    End Sub

    Private Sub frmClasificar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        objFunciones.InicializaForm(Me, "")

        cmdEditar.Visible = False : cmdEliminar.Visible = False
        cmdCancelar.Visible = False : cmdValidar.Visible = False
        cmdNuevo.Visible = True
    End Sub

    ''' <summary>
    ''' Fills the two combos in lockstep, adding one item to each per column, so item i of
    ''' cboTipoCampo is the type code of field i.
    ''' </summary>
    Public Sub LlenaCampos(Optional lSql As String = "")
        'Ahora llenamos el combo de campos
        cboDataField.Properties.Items.Clear()
        cboTipoCampo.Properties.Items.Clear()
        Try
            Dim dt As DataTable = objFunciones.LlenarDataTable(lSql, False, Nothing)

            For Each col As DataColumn In dt.Columns
                cboDataField.Properties.Items.Add(col.ColumnName)
                ' The type name loses its "System." prefix, so System.String matches "String";
                ' types such as Int32 or Decimal fall to Case Else.
                Select Case Replace(col.DataType.ToString, "System.", "")
                    Case "String"
                        cboTipoCampo.Properties.Items.Add("202")
                    Case "DateTime"
                        cboTipoCampo.Properties.Items.Add("135")
                    Case "Boolean"
                        cboTipoCampo.Properties.Items.Add("11")
                    Case Else
                        cboTipoCampo.Properties.Items.Add("3")
                End Select
            Next

        Catch ex As Exception
            ' On failure only the message is shown, and the combos keep whatever was added before
            ' the error.
            objMsgBoxVoz.Show(ex.Message, False, False, False, "", "")
        End Try

        ' Selecting the first field also selects its type, through the SelectedIndexChanged
        ' handler below.
        cboDataField.SelectedIndex = 0

    End Sub

    Private Sub cboDataField_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDataField.SelectedIndexChanged
        ' Relies on the parallel order built in LlenaCampos.
        cboTipoCampo.SelectedIndex = cboDataField.SelectedIndex
    End Sub

    Private Sub LlenaTablas()

        ' Runs from the constructor on the shared connection Cn, which must already be open when
        ' the form is created.
        Using sqlTablas As New SqlClient.SqlCommand("SELECT TABLE_NAME,TABLE_TYPE FROM INFORMATION_SCHEMA.TABLES", Cn)
            Using Rp As SqlClient.SqlDataReader = sqlTablas.ExecuteReader()
                cboTablaCampo.Properties.Items.Clear()

                Do While Rp.Read()
                    'Quitamos tablas de sistema
                    If CStr(Rp("TABLE_TYPE")) <> "SYSTEM TABLE" Then
                        cboTablaCampo.Properties.Items.Add(CStr(Rp("TABLE_NAME")))
                    End If
                Loop
            End Using
        End Using
        cboTablaCampo.Properties.Sorted = True
    End Sub
    Public Sub CrearConsulta()
        Dim lSql As String, objDiseGri As DiseñoGrid

        ' Quotes are doubled before concatenation, so O'Neil becomes 'O''Neil' inside the literal.
        lSql = "SELECT * FROM InformesClasi  WHERE NombreInforme='" & Replace(sNombreInforme, "'", "''") & "'"
        objDiseGri.sDatosGridView = {{"Informe", "NombreInforme", "100", "Texto"},
                                      {"Tabla", "TablaCampo", "200", "Texto"},
                                      {"Campo", "CampoReal", "200", "Texto"},
                                      {"Alias", "CampoAlias", "200", "Texto"},
                                      {"Id", "IdInforme", "200", "Entero"}}

        GridControl.DataSource = objDesignerGridBand.CrearColumnasGrid(GridControl, BandedGridView1, "Clasificar", objDiseGri.sDatosGridView, "Clasificar Campos", "InformesClasi",
            lSql, True, False, False, False, False, Nothing)

        ' After an insert the form stays in ALTAS for the next field; any other mode is reset to
        ' CONSULTAS.
        If sModo <> "ALTAS" Then Cancelar()

        ' Holds the bare report name, not a full record key, until a row is loaded or Aceptar
        ' rebuilds it.
        txtIdInforme.Text = sNombreInforme

    End Sub

    Private Sub Altas()
        Me.Text = mMeCaption & " (Nuevo)"
        LimpiarCampos()
        lblNombreInforme.Text = sNombreInforme
        sModo = "ALTAS"
        If TablaCtrl <> "" Then cboTablaCampo.Text = TablaCtrl
        cboTablaCampo.Focus()

        cmdEditar.Visible = False : cmdEliminar.Visible = False
        cmdCancelar.Visible = True : cmdValidar.Visible = True
        cmdNuevo.Visible = False

        cboTablaCampo.Enabled = True
        cboDataField.Enabled = True
        ' The grid is disabled so a double-click cannot load another row during an add.
        GridControl.Enabled = False
    End Sub

    Private Sub Editar()
        ' The key comes from txtIdInforme, with the column name taken from its Tag, as loaded by
        ' the grid double-click.
        obClasi = objFunciones.ConsultarRegistroNew("InformesClasi", txtIdInforme.Tag, txtIdInforme.Text, 1)
        If obClasi.dsDatos Is Nothing Then
            objMsgBoxVoz.Show("El código no existe.", False, False, False, "", "")
            cboTablaCampo.Focus()
            Cancelar()
            Exit Sub
        End If
        sModo = "EDITAR"
        Me.Text = mMeCaption & " (Editar)"
        cboTablaCampo.Focus()
        cmdEditar.Visible = False : cmdEliminar.Visible = False
        cmdCancelar.Visible = True : cmdValidar.Visible = True
        GridControl.Enabled = False
    End Sub

    Private Sub Borrar()
        Dim bdevuelve As Boolean
        ' The grid is reloaded only when the delete reports success.
        bdevuelve = objFunciones.Eliminar_Registro("InformesClasi", txtIdInforme.Tag, txtIdInforme.Text, "'", "", "")
        If bdevuelve = True Then CrearConsulta()

    End Sub

    Private Sub Aceptar()
        Dim bdevuelve As Boolean
        ' Builds the key, so report "Ventas" with field "Importe" gives "VentasImporte"; in EDITAR
        ' it is recomputed from the field combo, which the double-click left disabled.
        txtIdInforme.Text = sNombreInforme & cboDataField.Text
        Select Case sModo
            Case "ALTAS"

                ' With no field chosen nothing is inserted, but the form still refreshes below.
                If cboDataField.Text <> "" Then
                    bdevuelve = objFunciones.Crear_Registro(Me, "InformesClasi")
                    ' A failed save returns here and leaves the entered values and mode untouched.
                    If bdevuelve = False Then Exit Sub
                End If

            Case "EDITAR"
                bdevuelve = objFunciones.Modificar_Registro(Me, "InformesClasi", txtIdInforme.Tag, txtIdInforme.Text, "'")
                If bdevuelve = False Then Exit Sub

        End Select
        cboTablaCampo.Enabled = True
        cboDataField.Enabled = True
        GridControl.Enabled = True
        ' Reloads the grid; in EDITAR this also runs Cancelar, since the mode is not ALTAS.
        CrearConsulta()
        LimpiarCampos()
        lblNombreInforme.Text = sNombreInforme
        cboTablaCampo.Focus()
        If TablaCtrl <> "" Then cboTablaCampo.Text = TablaCtrl
        cmdEditar.Visible = False : cmdEliminar.Visible = False
        ' Cancelar and Validar stay visible only while adding continues.
        cmdCancelar.Visible = (sModo = "ALTAS") : cmdValidar.Visible = (sModo = "ALTAS")
    End Sub

    Private Sub Cancelar()
        LimpiarCampos()
        lblNombreInforme.Text = sNombreInforme
        Me.Text = mMeCaption & " (Consultas)"
        sModo = "CONSULTAS"
        cmdEditar.Visible = False : cmdEliminar.Visible = False
        cmdCancelar.Visible = False : cmdValidar.Visible = False
        cmdNuevo.Visible = True
        GridControl.Enabled = True
    End Sub

    Private Sub LimpiarCampos()
        cboTablaCampo.SelectedIndex = -1
        cboDataField.SelectedIndex = 0
        txtNombreCampo.Text = ""
    End Sub

    Private Sub cboTablaCampo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTablaCampo.LostFocus
        TablaCtrl = cboTablaCampo.Text
    End Sub
    Private Sub frmClasificar_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter is always swallowed; any other key is swallowed with a warning while in query
        ' mode.
        If e.KeyChar = ControlChars.Cr Then
            e.KeyChar = ControlChars.NullChar
        Else
            If sModo = "CONSULTAS" Then
                objMsgBoxVoz.Show("Esta en modo consulta. No se permiten modificaciones.", False, False, False, "", "")
                e.KeyChar = ControlChars.NullChar
            End If
        End If
    End Sub
    Private Sub txtNombreCampo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNombreCampo.LostFocus

        If txtIdInforme.Text = "" Then Exit Sub

        ' In add mode the key is the one being added, as Aceptar builds it.
        obClasi = objFunciones.ConsultarRegistroNew("InformesClasi", txtIdInforme.Tag, If(sModo = "ALTAS", sNombreInforme & cboDataField.Text, txtIdInforme.Text), 1)
        Select Case sModo

            Case "ALTAS"
                If obClasi.dsDatos IsNot Nothing Then
                    ' Only warns and moves focus; the duplicate key is still sent to
                    ' Crear_Registro if Validar is pressed.
                    objMsgBoxVoz.Show("El código ya existe.", False, False, False, "", "")
                    cboTablaCampo.Focus()
                End If
            Case "CONSULTAS"
                If obClasi.dsDatos Is Nothing Then
                    If txtIdInforme.Text <> "" Then
                    Else
                        LimpiarCampos()
                    End If
                    cboTablaCampo.Focus()
                End If
        End Select
    End Sub

    Private Sub cmdNuevo_Click(sender As Object, e As EventArgs) Handles cmdNuevo.Click
        Altas()
    End Sub

    Private Sub cmdEditar_Click(sender As Object, e As EventArgs) Handles cmdEditar.Click
        Editar()
    End Sub

    Private Sub cmdValidar_Click(sender As Object, e As EventArgs) Handles cmdValidar.Click
        Aceptar()
    End Sub

    Private Sub cmdCancelar_Click(sender As Object, e As EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(sender As Object, e As EventArgs) Handles cmdEliminar.Click
        Borrar()
    End Sub

    Private Sub BandedGridView1_DoubleClick(sender As Object, e As EventArgs) Handles BandedGridView1.DoubleClick
        ' The focused row's IdInforme value is the lookup key.
        obClasi = objFunciones.ConsultarRegistroNew("InformesClasi", txtIdInforme.Tag,
                                                    BandedGridView1.GetFocusedRowCellValue("IdInforme"), 1)


        If obClasi.dsDatos IsNot Nothing Then
            ' Passes the position of the found row in its table so the controls are filled from
            ' that row.
            objFunciones.CargarDatosNew(Me, "InformesClasi", obClasi.dsDatos, obClasi.dsDatos.Tables("InformesClasi").Rows.IndexOf(obClasi.drFila))
            ' The table and field are locked while a loaded row can be edited.
            cboTablaCampo.Enabled = False : cboDataField.Enabled = False
            cmdEditar.Visible = True : cmdEliminar.Visible = True : cmdCancelar.Visible = True
        End If



    End Sub

    Private Sub frmClasificar_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Cleanup is delegated to objFunciones before the form itself is disposed.
        objFunciones.DisposeAll(Me)
        Me.Dispose()
    End Sub


End Class
