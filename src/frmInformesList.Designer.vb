<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInformesList
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInformesList))
        Me.TileNavCategory2 = New DevExpress.XtraBars.Navigation.TileNavCategory()
        Me.WizardControl1 = New DevExpress.XtraWizard.WizardControl()
        Me.WelcomeWizardPage1 = New DevExpress.XtraWizard.WelcomeWizardPage()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.cboTablaOrdena2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboCampoReal = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboTablaOrdena3 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboCampoOrdenaReal3 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboCondiSql = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboCampoOrdenaReal2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboTablaCampo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboTablaOrdena = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboTipoCampo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboCampoOrdenaReal = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboOperadorSql = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lstSql = New DevExpress.XtraEditors.ListBoxControl()
        Me.lblGrupo = New DevExpress.XtraEditors.LabelControl()
        Me.slueInformes = New DevExpress.XtraEditors.SearchLookUpEdit()
        Me.slueInformesView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.grdFiltros = New DevExpress.XtraGrid.GridControl()
        Me.grdFiltrosView = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridView()
        Me.GridBand1 = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.CompletionWizardPage1 = New DevExpress.XtraWizard.CompletionWizardPage()
        Me.txtCriterio1 = New DevExpress.XtraEditors.TextEdit()
        Me.txtCriterio2 = New DevExpress.XtraEditors.TextEdit()
        Me.Fecha1 = New DevExpress.XtraEditors.DateEdit()
        Me.Fecha2 = New DevExpress.XtraEditors.DateEdit()
        Me.lstFrase = New DevExpress.XtraEditors.ListBoxControl()
        Me.cboCondi = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.chkSiNo = New DevExpress.XtraEditors.CheckEdit()
        Me.cboOperadores = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboCampoOrdena = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboCampos = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboCampoOrdena2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboCampoOrdena3 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cboAscDesc = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblY = New DevExpress.XtraEditors.LabelControl()
        Me.cmdAgregarAFiltro = New DevExpress.XtraEditors.SimpleButton()
        Me.tnpBarra = New DevExpress.XtraBars.Navigation.TileNavPane()
        Me.btnNuevoFiltro = New DevExpress.XtraBars.Navigation.NavButton()
        Me.btnCancelar = New DevExpress.XtraBars.Navigation.NavButton()
        Me.btnGuardar = New DevExpress.XtraBars.Navigation.NavButton()
        Me.nbVistaPrevia = New DevExpress.XtraBars.Navigation.NavButton()
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardControl1.SuspendLayout()
        Me.WelcomeWizardPage1.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.cboTablaOrdena2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCampoReal.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTablaOrdena3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCampoOrdenaReal3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCondiSql.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCampoOrdenaReal2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTablaCampo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTablaOrdena.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTipoCampo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCampoOrdenaReal.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboOperadorSql.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstSql, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.slueInformes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.slueInformesView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdFiltros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdFiltrosView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CompletionWizardPage1.SuspendLayout()
        CType(Me.txtCriterio1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCriterio2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fecha1.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fecha1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fecha2.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fecha2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstFrase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCondi.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSiNo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboOperadores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCampoOrdena.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCampos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCampoOrdena2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCampoOrdena3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAscDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tnpBarra, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TileNavCategory2
        '
        Me.TileNavCategory2.Name = "TileNavCategory2"
        '
        '
        '
        Me.TileNavCategory2.Tile.DropDownOptions.BeakColor = System.Drawing.Color.Empty
        '
        'WizardControl1
        '
        Me.WizardControl1.AllowPagePadding = False
        Me.WizardControl1.Controls.Add(Me.WelcomeWizardPage1)
        Me.WizardControl1.Controls.Add(Me.CompletionWizardPage1)
        Me.WizardControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardControl1.Name = "WizardControl1"
        Me.WizardControl1.Pages.AddRange(New DevExpress.XtraWizard.BaseWizardPage() {Me.WelcomeWizardPage1, Me.CompletionWizardPage1})
        Me.WizardControl1.Size = New System.Drawing.Size(847, 579)
        Me.WizardControl1.Text = "Informes"
        Me.WizardControl1.UseAcceptButton = False
        Me.WizardControl1.UseCancelButton = False
        Me.WizardControl1.WizardStyle = DevExpress.XtraWizard.WizardStyle.WizardAero
        '
        'WelcomeWizardPage1
        '
        Me.WelcomeWizardPage1.AllowCancel = False
        Me.WelcomeWizardPage1.AllowFinish = False
        Me.WelcomeWizardPage1.AllowNext = False
        Me.WelcomeWizardPage1.Controls.Add(Me.GroupControl1)
        Me.WelcomeWizardPage1.Controls.Add(Me.lblGrupo)
        Me.WelcomeWizardPage1.Controls.Add(Me.slueInformes)
        Me.WelcomeWizardPage1.Controls.Add(Me.grdFiltros)
        Me.WelcomeWizardPage1.Name = "WelcomeWizardPage1"
        Me.WelcomeWizardPage1.Size = New System.Drawing.Size(847, 431)
        Me.WelcomeWizardPage1.Text = "Informes y Listados"
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GroupControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.Appearance.Options.UseBorderColor = True
        Me.GroupControl1.Appearance.Options.UseFont = True
        Me.GroupControl1.AppearanceCaption.Options.UseFont = True
        Me.GroupControl1.Controls.Add(Me.cboTablaOrdena2)
        Me.GroupControl1.Controls.Add(Me.cboCampoReal)
        Me.GroupControl1.Controls.Add(Me.cboTablaOrdena3)
        Me.GroupControl1.Controls.Add(Me.cboCampoOrdenaReal3)
        Me.GroupControl1.Controls.Add(Me.cboCondiSql)
        Me.GroupControl1.Controls.Add(Me.cboCampoOrdenaReal2)
        Me.GroupControl1.Controls.Add(Me.cboTablaCampo)
        Me.GroupControl1.Controls.Add(Me.cboTablaOrdena)
        Me.GroupControl1.Controls.Add(Me.cboTipoCampo)
        Me.GroupControl1.Controls.Add(Me.cboCampoOrdenaReal)
        Me.GroupControl1.Controls.Add(Me.cboOperadorSql)
        Me.GroupControl1.Controls.Add(Me.lstSql)
        Me.GroupControl1.CustomHeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupControl1.Location = New System.Drawing.Point(0, 421)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(847, 10)
        Me.GroupControl1.TabIndex = 1357
        Me.GroupControl1.TabStop = True
        Me.GroupControl1.Text = "Filtros Almacenados del Informe"
        Me.GroupControl1.Visible = False
        '
        'cboTablaOrdena2
        '
        Me.cboTablaOrdena2.Location = New System.Drawing.Point(119, 158)
        Me.cboTablaOrdena2.Name = "cboTablaOrdena2"
        Me.cboTablaOrdena2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboTablaOrdena2.Size = New System.Drawing.Size(121, 28)
        Me.cboTablaOrdena2.TabIndex = 1365
        '
        'cboCampoReal
        '
        Me.cboCampoReal.Location = New System.Drawing.Point(260, 74)
        Me.cboCampoReal.Name = "cboCampoReal"
        Me.cboCampoReal.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboCampoReal.Size = New System.Drawing.Size(116, 28)
        Me.cboCampoReal.TabIndex = 1364
        '
        'cboTablaOrdena3
        '
        Me.cboTablaOrdena3.Location = New System.Drawing.Point(119, 184)
        Me.cboTablaOrdena3.Name = "cboTablaOrdena3"
        Me.cboTablaOrdena3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboTablaOrdena3.Size = New System.Drawing.Size(121, 28)
        Me.cboTablaOrdena3.TabIndex = 1363
        '
        'cboCampoOrdenaReal3
        '
        Me.cboCampoOrdenaReal3.Location = New System.Drawing.Point(246, 184)
        Me.cboCampoOrdenaReal3.Name = "cboCampoOrdenaReal3"
        Me.cboCampoOrdenaReal3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboCampoOrdenaReal3.Size = New System.Drawing.Size(116, 28)
        Me.cboCampoOrdenaReal3.TabIndex = 1362
        '
        'cboCondiSql
        '
        Me.cboCondiSql.Location = New System.Drawing.Point(248, 102)
        Me.cboCondiSql.Name = "cboCondiSql"
        Me.cboCondiSql.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboCondiSql.Size = New System.Drawing.Size(116, 28)
        Me.cboCondiSql.TabIndex = 1361
        '
        'cboCampoOrdenaReal2
        '
        Me.cboCampoOrdenaReal2.Location = New System.Drawing.Point(246, 158)
        Me.cboCampoOrdenaReal2.Name = "cboCampoOrdenaReal2"
        Me.cboCampoOrdenaReal2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboCampoOrdenaReal2.Size = New System.Drawing.Size(116, 28)
        Me.cboCampoOrdenaReal2.TabIndex = 1360
        '
        'cboTablaCampo
        '
        Me.cboTablaCampo.Location = New System.Drawing.Point(82, 38)
        Me.cboTablaCampo.Name = "cboTablaCampo"
        Me.cboTablaCampo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboTablaCampo.Size = New System.Drawing.Size(121, 28)
        Me.cboTablaCampo.TabIndex = 1355
        '
        'cboTablaOrdena
        '
        Me.cboTablaOrdena.Location = New System.Drawing.Point(119, 132)
        Me.cboTablaOrdena.Name = "cboTablaOrdena"
        Me.cboTablaOrdena.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboTablaOrdena.Size = New System.Drawing.Size(121, 28)
        Me.cboTablaOrdena.TabIndex = 1358
        '
        'cboTipoCampo
        '
        Me.cboTipoCampo.Location = New System.Drawing.Point(133, 74)
        Me.cboTipoCampo.Name = "cboTipoCampo"
        Me.cboTipoCampo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboTipoCampo.Size = New System.Drawing.Size(121, 28)
        Me.cboTipoCampo.TabIndex = 1356
        '
        'cboCampoOrdenaReal
        '
        Me.cboCampoOrdenaReal.Location = New System.Drawing.Point(246, 132)
        Me.cboCampoOrdenaReal.Name = "cboCampoOrdenaReal"
        Me.cboCampoOrdenaReal.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboCampoOrdenaReal.Size = New System.Drawing.Size(121, 28)
        Me.cboCampoOrdenaReal.TabIndex = 1357
        '
        'cboOperadorSql
        '
        Me.cboOperadorSql.Location = New System.Drawing.Point(109, 100)
        Me.cboOperadorSql.Name = "cboOperadorSql"
        Me.cboOperadorSql.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboOperadorSql.Size = New System.Drawing.Size(121, 28)
        Me.cboOperadorSql.TabIndex = 1359
        '
        'lstSql
        '
        Me.lstSql.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstSql.Location = New System.Drawing.Point(18, 91)
        Me.lstSql.Name = "lstSql"
        Me.lstSql.Size = New System.Drawing.Size(261, 45)
        Me.lstSql.TabIndex = 1366
        '
        'lblGrupo
        '
        Me.lblGrupo.Appearance.BackColor = System.Drawing.Color.White
        Me.lblGrupo.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.lblGrupo.Appearance.Options.UseBackColor = True
        Me.lblGrupo.Appearance.Options.UseFont = True
        Me.lblGrupo.Location = New System.Drawing.Point(1347, 102)
        Me.lblGrupo.Name = "lblGrupo"
        Me.lblGrupo.Size = New System.Drawing.Size(0, 16)
        Me.lblGrupo.TabIndex = 1347
        '
        'slueInformes
        '
        Me.slueInformes.EditValue = ""
        Me.slueInformes.EnterMoveNextControl = True
        Me.slueInformes.Location = New System.Drawing.Point(3, 3)
        Me.slueInformes.Name = "slueInformes"
        Me.slueInformes.Properties.AdvancedModeOptions.Label = "Informes:"
        Me.slueInformes.Properties.AutoHeight = False
        Me.slueInformes.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.slueInformes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.slueInformes.Properties.NullText = ""
        Me.slueInformes.Properties.PopupView = Me.slueInformesView
        Me.slueInformes.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.slueInformes.Size = New System.Drawing.Size(531, 36)
        Me.slueInformes.TabIndex = 1344
        Me.slueInformes.Tag = ""
        '
        'slueInformesView
        '
        Me.slueInformesView.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.slueInformesView.Name = "slueInformesView"
        Me.slueInformesView.OptionsFind.FindNullPrompt = "Introduzca un Texto a Buscar..."
        Me.slueInformesView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.slueInformesView.OptionsView.ShowGroupPanel = False
        '
        'grdFiltros
        '
        Me.grdFiltros.Location = New System.Drawing.Point(3, 45)
        Me.grdFiltros.MainView = Me.grdFiltrosView
        Me.grdFiltros.Name = "grdFiltros"
        Me.grdFiltros.Size = New System.Drawing.Size(771, 370)
        Me.grdFiltros.TabIndex = 1343
        Me.grdFiltros.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.grdFiltrosView})
        Me.grdFiltros.Visible = False
        '
        'grdFiltrosView
        '
        Me.grdFiltrosView.Bands.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.GridBand() {Me.GridBand1})
        Me.grdFiltrosView.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.grdFiltrosView.GridControl = Me.grdFiltros
        Me.grdFiltrosView.Name = "grdFiltrosView"
        Me.grdFiltrosView.OptionsView.ShowGroupPanel = False
        '
        'GridBand1
        '
        Me.GridBand1.Caption = "grdFiltrosBand"
        Me.GridBand1.Name = "GridBand1"
        Me.GridBand1.VisibleIndex = 0
        '
        'CompletionWizardPage1
        '
        Me.CompletionWizardPage1.Controls.Add(Me.txtCriterio1)
        Me.CompletionWizardPage1.Controls.Add(Me.txtCriterio2)
        Me.CompletionWizardPage1.Controls.Add(Me.Fecha1)
        Me.CompletionWizardPage1.Controls.Add(Me.Fecha2)
        Me.CompletionWizardPage1.Controls.Add(Me.lstFrase)
        Me.CompletionWizardPage1.Controls.Add(Me.cboCondi)
        Me.CompletionWizardPage1.Controls.Add(Me.chkSiNo)
        Me.CompletionWizardPage1.Controls.Add(Me.cboOperadores)
        Me.CompletionWizardPage1.Controls.Add(Me.cboCampoOrdena)
        Me.CompletionWizardPage1.Controls.Add(Me.cboCampos)
        Me.CompletionWizardPage1.Controls.Add(Me.cboCampoOrdena2)
        Me.CompletionWizardPage1.Controls.Add(Me.cboCampoOrdena3)
        Me.CompletionWizardPage1.Controls.Add(Me.cboAscDesc)
        Me.CompletionWizardPage1.Controls.Add(Me.lblY)
        Me.CompletionWizardPage1.Controls.Add(Me.cmdAgregarAFiltro)
        Me.CompletionWizardPage1.Controls.Add(Me.tnpBarra)
        Me.CompletionWizardPage1.FinishText = ""
        Me.CompletionWizardPage1.Name = "CompletionWizardPage1"
        Me.CompletionWizardPage1.ProceedText = ""
        Me.CompletionWizardPage1.Size = New System.Drawing.Size(847, 431)
        Me.CompletionWizardPage1.Text = "Filtros"
        '
        'txtCriterio1
        '
        Me.txtCriterio1.EditValue = ""
        Me.txtCriterio1.Location = New System.Drawing.Point(290, 85)
        Me.txtCriterio1.Name = "txtCriterio1"
        Me.txtCriterio1.Properties.AccessibleName = ""
        Me.txtCriterio1.Properties.AdvancedModeOptions.Label = "Criterio:"
        Me.txtCriterio1.Properties.AutoHeight = False
        Me.txtCriterio1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtCriterio1.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.txtCriterio1.Size = New System.Drawing.Size(113, 36)
        Me.txtCriterio1.TabIndex = 1368
        '
        'txtCriterio2
        '
        Me.txtCriterio2.EditValue = ""
        Me.txtCriterio2.Location = New System.Drawing.Point(425, 85)
        Me.txtCriterio2.Name = "txtCriterio2"
        Me.txtCriterio2.Properties.AccessibleName = ""
        Me.txtCriterio2.Properties.AdvancedModeOptions.Label = "Criterio:"
        Me.txtCriterio2.Properties.AutoHeight = False
        Me.txtCriterio2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtCriterio2.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.txtCriterio2.Size = New System.Drawing.Size(113, 36)
        Me.txtCriterio2.TabIndex = 1364
        Me.txtCriterio2.Visible = False
        '
        'Fecha1
        '
        Me.Fecha1.EditValue = Nothing
        Me.Fecha1.Location = New System.Drawing.Point(290, 85)
        Me.Fecha1.Name = "Fecha1"
        Me.Fecha1.Properties.AdvancedModeOptions.Label = "Criterio:"
        Me.Fecha1.Properties.AutoHeight = False
        Me.Fecha1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Fecha1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Fecha1.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Fecha1.Size = New System.Drawing.Size(113, 36)
        Me.Fecha1.TabIndex = 1369
        '
        'Fecha2
        '
        Me.Fecha2.EditValue = Nothing
        Me.Fecha2.Location = New System.Drawing.Point(425, 85)
        Me.Fecha2.Name = "Fecha2"
        Me.Fecha2.Properties.AdvancedModeOptions.Label = "Criterio:"
        Me.Fecha2.Properties.AutoHeight = False
        Me.Fecha2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Fecha2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Fecha2.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.Fecha2.Size = New System.Drawing.Size(113, 36)
        Me.Fecha2.TabIndex = 1366
        Me.Fecha2.Visible = False
        '
        'lstFrase
        '
        Me.lstFrase.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lstFrase.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstFrase.Location = New System.Drawing.Point(12, 122)
        Me.lstFrase.Name = "lstFrase"
        Me.lstFrase.Size = New System.Drawing.Size(822, 259)
        Me.lstFrase.TabIndex = 1358
        '
        'cboCondi
        '
        Me.cboCondi.EditValue = "Además"
        Me.cboCondi.Location = New System.Drawing.Point(12, 48)
        Me.cboCondi.Name = "cboCondi"
        Me.cboCondi.Properties.AdvancedModeOptions.Label = "Criterio:"
        Me.cboCondi.Properties.AutoHeight = False
        Me.cboCondi.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.cboCondi.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboCondi.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboCondi.Size = New System.Drawing.Size(84, 36)
        Me.cboCondi.TabIndex = 1372
        '
        'chkSiNo
        '
        Me.chkSiNo.Location = New System.Drawing.Point(290, 93)
        Me.chkSiNo.Name = "chkSiNo"
        Me.chkSiNo.Properties.Appearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chkSiNo.Properties.Appearance.Options.UseBorderColor = True
        Me.chkSiNo.Properties.Caption = "No"
        Me.chkSiNo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkSiNo.Size = New System.Drawing.Size(113, 22)
        Me.chkSiNo.TabIndex = 1367
        '
        'cboOperadores
        '
        Me.cboOperadores.Location = New System.Drawing.Point(151, 85)
        Me.cboOperadores.Name = "cboOperadores"
        Me.cboOperadores.Properties.AdvancedModeOptions.Label = "Operador:"
        Me.cboOperadores.Properties.AutoHeight = False
        Me.cboOperadores.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.cboOperadores.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboOperadores.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboOperadores.Size = New System.Drawing.Size(138, 36)
        Me.cboOperadores.TabIndex = 1371
        '
        'cboCampoOrdena
        '
        Me.cboCampoOrdena.Location = New System.Drawing.Point(12, 382)
        Me.cboCampoOrdena.Name = "cboCampoOrdena"
        Me.cboCampoOrdena.Properties.AdvancedModeOptions.Label = "Primer Orden..."
        Me.cboCampoOrdena.Properties.AutoHeight = False
        Me.cboCampoOrdena.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.cboCampoOrdena.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboCampoOrdena.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboCampoOrdena.Size = New System.Drawing.Size(230, 36)
        Me.cboCampoOrdena.TabIndex = 1359
        '
        'cboCampos
        '
        Me.cboCampos.Location = New System.Drawing.Point(12, 85)
        Me.cboCampos.Name = "cboCampos"
        Me.cboCampos.Properties.AdvancedModeOptions.Label = "Campo:"
        Me.cboCampos.Properties.AutoHeight = False
        Me.cboCampos.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.cboCampos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboCampos.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboCampos.Size = New System.Drawing.Size(138, 36)
        Me.cboCampos.TabIndex = 1370
        '
        'cboCampoOrdena2
        '
        Me.cboCampoOrdena2.Location = New System.Drawing.Point(243, 382)
        Me.cboCampoOrdena2.Name = "cboCampoOrdena2"
        Me.cboCampoOrdena2.Properties.AdvancedModeOptions.Label = "Segundo Orden..."
        Me.cboCampoOrdena2.Properties.AutoHeight = False
        Me.cboCampoOrdena2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.cboCampoOrdena2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboCampoOrdena2.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboCampoOrdena2.Size = New System.Drawing.Size(230, 36)
        Me.cboCampoOrdena2.TabIndex = 1360
        '
        'cboCampoOrdena3
        '
        Me.cboCampoOrdena3.Location = New System.Drawing.Point(474, 382)
        Me.cboCampoOrdena3.Name = "cboCampoOrdena3"
        Me.cboCampoOrdena3.Properties.AdvancedModeOptions.Label = "Tercer Orden..."
        Me.cboCampoOrdena3.Properties.AutoHeight = False
        Me.cboCampoOrdena3.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.cboCampoOrdena3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboCampoOrdena3.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboCampoOrdena3.Size = New System.Drawing.Size(242, 36)
        Me.cboCampoOrdena3.TabIndex = 1361
        '
        'cboAscDesc
        '
        Me.cboAscDesc.Location = New System.Drawing.Point(717, 382)
        Me.cboAscDesc.Name = "cboAscDesc"
        Me.cboAscDesc.Properties.AdvancedModeOptions.Label = "Sentido..."
        Me.cboAscDesc.Properties.AutoHeight = False
        Me.cboAscDesc.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.cboAscDesc.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboAscDesc.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.cboAscDesc.Size = New System.Drawing.Size(117, 36)
        Me.cboAscDesc.TabIndex = 1362
        '
        'lblY
        '
        Me.lblY.Location = New System.Drawing.Point(413, 104)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(5, 13)
        Me.lblY.TabIndex = 1365
        Me.lblY.Text = "Y"
        Me.lblY.Visible = False
        '
        'cmdAgregarAFiltro
        '
        Me.cmdAgregarAFiltro.Appearance.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAgregarAFiltro.Appearance.Options.UseFont = True
        Me.cmdAgregarAFiltro.ImageOptions.SvgImage = CType(resources.GetObject("cmdAgregarAFiltro.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.cmdAgregarAFiltro.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.cmdAgregarAFiltro.Location = New System.Drawing.Point(717, 85)
        Me.cmdAgregarAFiltro.Name = "cmdAgregarAFiltro"
        Me.cmdAgregarAFiltro.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light
        Me.cmdAgregarAFiltro.Size = New System.Drawing.Size(117, 36)
        Me.cmdAgregarAFiltro.TabIndex = 1363
        Me.cmdAgregarAFiltro.Text = "Agregar al filtro"
        '
        'tnpBarra
        '
        Me.tnpBarra.BackColor = System.Drawing.Color.Transparent
        Me.tnpBarra.Buttons.Add(Me.btnNuevoFiltro)
        Me.tnpBarra.Buttons.Add(Me.btnCancelar)
        Me.tnpBarra.Buttons.Add(Me.btnGuardar)
        Me.tnpBarra.Buttons.Add(Me.nbVistaPrevia)
        '
        '
        '
        Me.tnpBarra.DefaultCategory.Name = "TileNavCategory1"
        '
        '
        '
        Me.tnpBarra.DefaultCategory.Tile.DropDownOptions.BeakColor = System.Drawing.Color.Empty
        Me.tnpBarra.Dock = System.Windows.Forms.DockStyle.Top
        Me.tnpBarra.Location = New System.Drawing.Point(0, 0)
        Me.tnpBarra.Name = "tnpBarra"
        Me.tnpBarra.Size = New System.Drawing.Size(847, 42)
        Me.tnpBarra.TabIndex = 1357
        '
        'btnNuevoFiltro
        '
        Me.btnNuevoFiltro.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Near
        Me.btnNuevoFiltro.Caption = "Nuevo Filtro"
        Me.btnNuevoFiltro.ImageOptions.SvgImage = CType(resources.GetObject("btnNuevoFiltro.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnNuevoFiltro.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.btnNuevoFiltro.Name = "btnNuevoFiltro"
        '
        'btnCancelar
        '
        Me.btnCancelar.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Near
        Me.btnCancelar.Caption = "Cancelar Filtro"
        Me.btnCancelar.ImageOptions.SvgImage = CType(resources.GetObject("btnCancelar.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnCancelar.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.btnCancelar.Name = "btnCancelar"
        '
        'btnGuardar
        '
        Me.btnGuardar.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Near
        Me.btnGuardar.Caption = "Guardar Filtro"
        Me.btnGuardar.ImageOptions.SvgImage = CType(resources.GetObject("btnGuardar.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.btnGuardar.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.btnGuardar.Name = "btnGuardar"
        '
        'nbVistaPrevia
        '
        Me.nbVistaPrevia.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Far
        Me.nbVistaPrevia.Caption = "Vista Previa    "
        Me.nbVistaPrevia.ImageOptions.SvgImage = CType(resources.GetObject("nbVistaPrevia.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.nbVistaPrevia.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.nbVistaPrevia.Name = "nbVistaPrevia"
        '
        'frmInformesList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(847, 579)
        Me.Controls.Add(Me.WizardControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInformesList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "INFORMES"
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardControl1.ResumeLayout(False)
        Me.WelcomeWizardPage1.ResumeLayout(False)
        Me.WelcomeWizardPage1.PerformLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.cboTablaOrdena2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCampoReal.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTablaOrdena3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCampoOrdenaReal3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCondiSql.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCampoOrdenaReal2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTablaCampo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTablaOrdena.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTipoCampo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCampoOrdenaReal.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboOperadorSql.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstSql, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.slueInformes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.slueInformesView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdFiltros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdFiltrosView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CompletionWizardPage1.ResumeLayout(False)
        Me.CompletionWizardPage1.PerformLayout()
        CType(Me.txtCriterio1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCriterio2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Fecha1.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Fecha1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Fecha2.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Fecha2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstFrase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCondi.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSiNo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboOperadores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCampoOrdena.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCampos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCampoOrdena2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCampoOrdena3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAscDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tnpBarra, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TileNavCategory2 As DevExpress.XtraBars.Navigation.TileNavCategory
    Friend WithEvents WizardControl1 As DevExpress.XtraWizard.WizardControl
    Friend WithEvents WelcomeWizardPage1 As DevExpress.XtraWizard.WelcomeWizardPage
    Friend WithEvents CompletionWizardPage1 As DevExpress.XtraWizard.CompletionWizardPage
    Friend WithEvents grdFiltros As DevExpress.XtraGrid.GridControl
    Friend WithEvents grdFiltrosView As DevExpress.XtraGrid.Views.BandedGrid.BandedGridView
    Friend WithEvents GridBand1 As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents slueInformes As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents slueInformesView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tnpBarra As DevExpress.XtraBars.Navigation.TileNavPane
    Friend WithEvents nbVistaPrevia As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents btnGuardar As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents btnCancelar As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents btnNuevoFiltro As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents lblGrupo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cboTablaOrdena2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboCampoReal As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboTablaOrdena3 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboCampoOrdenaReal3 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboCondiSql As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboCampoOrdenaReal2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboTablaCampo As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboTablaOrdena As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboTipoCampo As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboCampoOrdenaReal As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboOperadorSql As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lstSql As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents txtCriterio1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtCriterio2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Fecha1 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Fecha2 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents lstFrase As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents cboCondi As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents chkSiNo As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cboOperadores As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboCampoOrdena As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboCampos As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboCampoOrdena2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboCampoOrdena3 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cboAscDesc As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblY As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmdAgregarAFiltro As DevExpress.XtraEditors.SimpleButton
End Class
