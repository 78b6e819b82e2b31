<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnviarEmail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEnviarEmail))
        Me.lstEmailsContactos = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstArchivosVinculados = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTo = New DevExpress.XtraEditors.MemoEdit()
        Me.txtAsunto = New DevExpress.XtraEditors.MemoEdit()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.lstAdjuntos = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.chkConfirmacion = New DevExpress.XtraEditors.CheckEdit()
        Me.chkPrioridad = New DevExpress.XtraEditors.CheckEdit()
        Me.tnpBarra = New DevExpress.XtraBars.Navigation.TileNavPane()
        Me.NavButton2 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.nbAdjuntar = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton3 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.nbEnviar = New DevExpress.XtraBars.Navigation.NavButton()
        Me.NavButton4 = New DevExpress.XtraBars.Navigation.NavButton()
        Me.attachmentDlg = New System.Windows.Forms.OpenFileDialog()
        Me.PanelControl5 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl73 = New DevExpress.XtraEditors.LabelControl()
        Me.richEditMensaje = New Global.Funciones.ctlProcesadorTexto()
        CType(Me.lstEmailsContactos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstArchivosVinculados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAsunto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.lstAdjuntos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkConfirmacion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPrioridad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tnpBarra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl5.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstEmailsContactos
        '
        Me.lstEmailsContactos.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lstEmailsContactos.CheckOnClick = True
        Me.lstEmailsContactos.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstEmailsContactos.DisplayMember = "Name"
        Me.lstEmailsContactos.Location = New System.Drawing.Point(648, 35)
        Me.lstEmailsContactos.Name = "lstEmailsContactos"
        Me.lstEmailsContactos.Size = New System.Drawing.Size(400, 201)
        Me.lstEmailsContactos.TabIndex = 33
        Me.lstEmailsContactos.ValueMember = "ID"
        '
        'Label1
        '
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(645, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(400, 14)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Enviar copia a las siguientes direcciones: "
        '
        'lstArchivosVinculados
        '
        Me.lstArchivosVinculados.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lstArchivosVinculados.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstArchivosVinculados.Location = New System.Drawing.Point(1071, 35)
        Me.lstArchivosVinculados.Name = "lstArchivosVinculados"
        Me.lstArchivosVinculados.Size = New System.Drawing.Size(398, 201)
        Me.lstArchivosVinculados.TabIndex = 31
        '
        'Label4
        '
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(1068, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(398, 14)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Adjuntar los Siguientes Archivos Vinculados:"
        '
        'txtTo
        '
        Me.txtTo.Location = New System.Drawing.Point(12, 17)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Properties.AdvancedModeOptions.Label = "Para:"
        Me.txtTo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtTo.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.txtTo.Size = New System.Drawing.Size(528, 60)
        Me.txtTo.TabIndex = 19
        '
        'txtAsunto
        '
        Me.txtAsunto.Location = New System.Drawing.Point(12, 78)
        Me.txtAsunto.Name = "txtAsunto"
        Me.txtAsunto.Properties.AdvancedModeOptions.Label = "Asunto:"
        Me.txtAsunto.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtAsunto.Properties.UseAdvancedMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.txtAsunto.Size = New System.Drawing.Size(528, 60)
        Me.txtAsunto.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(9, 143)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(387, 13)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Archivos Adjuntos:                   (Doble Click sobre un Rregistro para Abrir" & _
    "lo)"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.lstAdjuntos)
        Me.PanelControl1.Controls.Add(Me.chkConfirmacion)
        Me.PanelControl1.Controls.Add(Me.chkPrioridad)
        Me.PanelControl1.Controls.Add(Me.lstArchivosVinculados)
        Me.PanelControl1.Controls.Add(Me.lstEmailsContactos)
        Me.PanelControl1.Controls.Add(Me.Label4)
        Me.PanelControl1.Controls.Add(Me.Label1)
        Me.PanelControl1.Controls.Add(Me.Label6)
        Me.PanelControl1.Controls.Add(Me.txtTo)
        Me.PanelControl1.Controls.Add(Me.txtAsunto)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 63)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(1896, 284)
        Me.PanelControl1.TabIndex = 1012
        '
        'lstAdjuntos
        '
        Me.lstAdjuntos.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lstAdjuntos.CheckMode = DevExpress.XtraEditors.CheckMode.[Single]
        Me.lstAdjuntos.CheckOnClick = True
        Me.lstAdjuntos.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Style14
        Me.lstAdjuntos.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstAdjuntos.DisplayMember = "Name"
        Me.lstAdjuntos.Location = New System.Drawing.Point(12, 159)
        Me.lstAdjuntos.Name = "lstAdjuntos"
        Me.lstAdjuntos.Size = New System.Drawing.Size(528, 77)
        Me.lstAdjuntos.TabIndex = 36
        '
        'chkConfirmacion
        '
        Me.chkConfirmacion.EnterMoveNextControl = True
        Me.chkConfirmacion.Location = New System.Drawing.Point(203, 249)
        Me.chkConfirmacion.Name = "chkConfirmacion"
        Me.chkConfirmacion.Properties.Caption = "Solicitar Confirmación de Lectura"
        Me.chkConfirmacion.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle1
        Me.chkConfirmacion.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.MediumSeaGreen
        Me.chkConfirmacion.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chkConfirmacion.Properties.CheckBoxOptions.SvgImageSize = New System.Drawing.Size(25, 25)
        Me.chkConfirmacion.Size = New System.Drawing.Size(305, 22)
        Me.chkConfirmacion.TabIndex = 35
        Me.chkConfirmacion.Tag = ""
        '
        'chkPrioridad
        '
        Me.chkPrioridad.EnterMoveNextControl = True
        Me.chkPrioridad.Location = New System.Drawing.Point(27, 249)
        Me.chkPrioridad.Name = "chkPrioridad"
        Me.chkPrioridad.Properties.Caption = "Prioridad Alta"
        Me.chkPrioridad.Properties.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle1
        Me.chkPrioridad.Properties.CheckBoxOptions.SvgColorChecked = System.Drawing.Color.MediumSeaGreen
        Me.chkPrioridad.Properties.CheckBoxOptions.SvgColorUnchecked = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chkPrioridad.Properties.CheckBoxOptions.SvgImageSize = New System.Drawing.Size(25, 25)
        Me.chkPrioridad.Size = New System.Drawing.Size(139, 22)
        Me.chkPrioridad.TabIndex = 34
        Me.chkPrioridad.Tag = ""
        '
        'tnpBarra
        '
        Me.tnpBarra.ButtonPadding = New System.Windows.Forms.Padding(7)
        Me.tnpBarra.Buttons.Add(Me.NavButton2)
        Me.tnpBarra.Buttons.Add(Me.nbAdjuntar)
        Me.tnpBarra.Buttons.Add(Me.NavButton3)
        Me.tnpBarra.Buttons.Add(Me.nbEnviar)
        Me.tnpBarra.Buttons.Add(Me.NavButton4)
        '
        '
        '
        Me.tnpBarra.DefaultCategory.Name = "TileNavCategory1"
        '
        '
        '
        Me.tnpBarra.DefaultCategory.Tile.DropDownOptions.BeakColor = System.Drawing.Color.Empty
        Me.tnpBarra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tnpBarra.Location = New System.Drawing.Point(2, 2)
        Me.tnpBarra.Name = "tnpBarra"
        Me.tnpBarra.Size = New System.Drawing.Size(1892, 59)
        Me.tnpBarra.TabIndex = 1587
        Me.tnpBarra.Visible = False
        '
        'NavButton2
        '
        Me.NavButton2.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Near
        Me.NavButton2.Caption = Nothing
        Me.NavButton2.Enabled = False
        Me.NavButton2.Name = "NavButton2"
        Me.NavButton2.Padding = New System.Windows.Forms.Padding(20, -1, -1, -1)
        '
        'nbAdjuntar
        '
        Me.nbAdjuntar.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Near
        Me.nbAdjuntar.Appearance.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nbAdjuntar.Appearance.Options.UseFont = True
        Me.nbAdjuntar.AppearanceDisabled.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nbAdjuntar.AppearanceDisabled.Options.UseFont = True
        Me.nbAdjuntar.AppearanceHovered.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nbAdjuntar.AppearanceHovered.Options.UseFont = True
        Me.nbAdjuntar.AppearanceSelected.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nbAdjuntar.AppearanceSelected.Options.UseFont = True
        Me.nbAdjuntar.Caption = "Adjuntar"
        Me.nbAdjuntar.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.nbAdjuntar.ImageOptions.SvgImage = CType(resources.GetObject("nbAdjuntar.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.nbAdjuntar.Name = "nbAdjuntar"
        '
        'NavButton3
        '
        Me.NavButton3.Caption = Nothing
        Me.NavButton3.Enabled = False
        Me.NavButton3.Name = "NavButton3"
        Me.NavButton3.Padding = New System.Windows.Forms.Padding(100, -1, -1, -1)
        '
        'nbEnviar
        '
        Me.nbEnviar.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Near
        Me.nbEnviar.Appearance.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nbEnviar.Appearance.Options.UseFont = True
        Me.nbEnviar.AppearanceDisabled.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nbEnviar.AppearanceDisabled.Options.UseFont = True
        Me.nbEnviar.AppearanceHovered.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nbEnviar.AppearanceHovered.Options.UseFont = True
        Me.nbEnviar.AppearanceSelected.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nbEnviar.AppearanceSelected.Options.UseFont = True
        Me.nbEnviar.Caption = "Enviar E-mail"
        Me.nbEnviar.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.nbEnviar.ImageOptions.SvgImage = CType(resources.GetObject("nbEnviar.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.nbEnviar.Name = "nbEnviar"
        '
        'NavButton4
        '
        Me.NavButton4.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Far
        Me.NavButton4.Caption = Nothing
        Me.NavButton4.Enabled = False
        Me.NavButton4.Name = "NavButton4"
        '
        'attachmentDlg
        '
        Me.attachmentDlg.FileName = "OpenFileDialog1"
        '
        'PanelControl5
        '
        Me.PanelControl5.Controls.Add(Me.LabelControl73)
        Me.PanelControl5.Controls.Add(Me.tnpBarra)
        Me.PanelControl5.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl5.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl5.Name = "PanelControl5"
        Me.PanelControl5.Size = New System.Drawing.Size(1896, 63)
        Me.PanelControl5.TabIndex = 1706
        '
        'LabelControl73
        '
        Me.LabelControl73.Appearance.BackColor = System.Drawing.Color.Gray
        Me.LabelControl73.Appearance.ForeColor = System.Drawing.Color.DimGray
        Me.LabelControl73.Appearance.Options.UseBackColor = True
        Me.LabelControl73.Appearance.Options.UseFont = True
        Me.LabelControl73.Appearance.Options.UseForeColor = True
        Me.LabelControl73.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl73.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelControl73.Location = New System.Drawing.Point(2, 60)
        Me.LabelControl73.Name = "LabelControl73"
        Me.LabelControl73.Size = New System.Drawing.Size(1892, 1)
        Me.LabelControl73.TabIndex = 1698
        Me.LabelControl73.Tag = ""
        '
        'richEditMensaje
        '
        Me.richEditMensaje.Dock = System.Windows.Forms.DockStyle.Fill
        Me.richEditMensaje.Location = New System.Drawing.Point(0, 347)
        Me.richEditMensaje.Name = "richEditMensaje"
        Me.richEditMensaje.Size = New System.Drawing.Size(1896, 641)
        Me.richEditMensaje.TabIndex = 1011
        Me.richEditMensaje.Visible = False
        '
        'frmEnviarEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1896, 988)
        Me.Controls.Add(Me.richEditMensaje)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.PanelControl5)
        Me.FormBorderEffect = DevExpress.XtraEditors.FormBorderEffect.Shadow
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEnviarEmail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Enviar E-mail"
        CType(Me.lstEmailsContactos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstArchivosVinculados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAsunto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.lstAdjuntos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkConfirmacion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPrioridad.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tnpBarra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents richEditMensaje As Global.Funciones.ctlProcesadorTexto
    Private WithEvents lstEmailsContactos As DevExpress.XtraEditors.CheckedListBoxControl
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lstArchivosVinculados As DevExpress.XtraEditors.CheckedListBoxControl
    Private WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents attachmentDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtTo As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents txtAsunto As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents tnpBarra As DevExpress.XtraBars.Navigation.TileNavPane
    Friend WithEvents nbEnviar As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents nbAdjuntar As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton3 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents PanelControl5 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl73 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkConfirmacion As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkPrioridad As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents NavButton2 As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents NavButton4 As DevExpress.XtraBars.Navigation.NavButton
    Private WithEvents lstAdjuntos As DevExpress.XtraEditors.CheckedListBoxControl
End Class
