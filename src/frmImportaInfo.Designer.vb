<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmImportaInfo
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportaInfo))
        Me.lstFiles = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.TileNavPane1 = New DevExpress.XtraBars.Navigation.TileNavPane()
        Me.nbRuta = New DevExpress.XtraBars.Navigation.NavButton()
        Me.nbImportar = New DevExpress.XtraBars.Navigation.NavButton()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl17 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl38 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl30 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.lstFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TileNavPane1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstFiles
        '
        Me.lstFiles.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lstFiles.CheckOnClick = True
        Me.lstFiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstFiles.HotTrackSelectMode = DevExpress.XtraEditors.HotTrackSelectMode.SelectItemOnHotTrackEx
        Me.lstFiles.Location = New System.Drawing.Point(15, 50)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(968, 603)
        Me.lstFiles.TabIndex = 1749
        '
        'TileNavPane1
        '
        Me.TileNavPane1.Buttons.Add(Me.nbRuta)
        Me.TileNavPane1.Buttons.Add(Me.nbImportar)
        '
        '
        '
        Me.TileNavPane1.DefaultCategory.Name = "TileNavCategory1"
        '
        '
        '
        Me.TileNavPane1.DefaultCategory.Tile.DropDownOptions.BeakColor = System.Drawing.Color.Empty
        Me.TileNavPane1.Location = New System.Drawing.Point(765, 7)
        Me.TileNavPane1.Name = "TileNavPane1"
        Me.TileNavPane1.Size = New System.Drawing.Size(201, 36)
        Me.TileNavPane1.TabIndex = 2289
        Me.TileNavPane1.Text = "1"
        '
        'nbRuta
        '
        Me.nbRuta.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.nbRuta.Caption = "Ruta"
        Me.nbRuta.ImageOptions.SvgImage = CType(resources.GetObject("nbRuta.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.nbRuta.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.nbRuta.Name = "nbRuta"
        '
        'nbImportar
        '
        Me.nbImportar.Alignment = DevExpress.XtraBars.Navigation.NavButtonAlignment.Right
        Me.nbImportar.Caption = "Importar"
        Me.nbImportar.ImageOptions.SvgImage = CType(resources.GetObject("nbImportar.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.nbImportar.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.nbImportar.Name = "nbImportar"
        Me.nbImportar.Visible = False
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.BackColor = System.Drawing.Color.White
        Me.LabelControl4.Appearance.Options.UseBackColor = True
        Me.LabelControl4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelControl4.Location = New System.Drawing.Point(15, 653)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(968, 15)
        Me.LabelControl4.TabIndex = 2299
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.BackColor = System.Drawing.Color.White
        Me.LabelControl5.Appearance.Options.UseBackColor = True
        Me.LabelControl5.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl5.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl5.Location = New System.Drawing.Point(0, 50)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(15, 618)
        Me.LabelControl5.TabIndex = 2297
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.BackColor = System.Drawing.Color.White
        Me.LabelControl6.Appearance.Options.UseBackColor = True
        Me.LabelControl6.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl6.Dock = System.Windows.Forms.DockStyle.Right
        Me.LabelControl6.Location = New System.Drawing.Point(983, 50)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(15, 618)
        Me.LabelControl6.TabIndex = 2298
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.LabelControl17)
        Me.PanelControl1.Controls.Add(Me.LabelControl38)
        Me.PanelControl1.Controls.Add(Me.LabelControl1)
        Me.PanelControl1.Controls.Add(Me.LabelControl30)
        Me.PanelControl1.Controls.Add(Me.TileNavPane1)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(998, 50)
        Me.PanelControl1.TabIndex = 2296
        '
        'LabelControl17
        '
        Me.LabelControl17.Appearance.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LabelControl17.Appearance.Options.UseFont = True
        Me.LabelControl17.Location = New System.Drawing.Point(30, 15)
        Me.LabelControl17.Name = "LabelControl17"
        Me.LabelControl17.Size = New System.Drawing.Size(260, 21)
        Me.LabelControl17.TabIndex = 1793
        Me.LabelControl17.Text = "IMPORTAR INFORMES Y LISTADOS"
        '
        'LabelControl38
        '
        Me.LabelControl38.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl38.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelControl38.LineVisible = True
        Me.LabelControl38.Location = New System.Drawing.Point(0, 43)
        Me.LabelControl38.Name = "LabelControl38"
        Me.LabelControl38.Size = New System.Drawing.Size(998, 6)
        Me.LabelControl38.TabIndex = 1789
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.BackColor = System.Drawing.Color.DarkGray
        Me.LabelControl1.Appearance.ForeColor = System.Drawing.Color.DimGray
        Me.LabelControl1.Appearance.Options.UseBackColor = True
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Appearance.Options.UseForeColor = True
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelControl1.Location = New System.Drawing.Point(0, 49)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(998, 1)
        Me.LabelControl1.TabIndex = 1698
        Me.LabelControl1.Tag = ""
        '
        'LabelControl30
        '
        Me.LabelControl30.Appearance.BackColor = System.Drawing.Color.White
        Me.LabelControl30.Appearance.Options.UseBackColor = True
        Me.LabelControl30.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl30.Location = New System.Drawing.Point(0, 0)
        Me.LabelControl30.Name = "LabelControl30"
        Me.LabelControl30.Size = New System.Drawing.Size(1630, 0)
        Me.LabelControl30.TabIndex = 1394
        '
        'frmImportaInfo
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(998, 668)
        Me.Controls.Add(Me.lstFiles)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.LabelControl5)
        Me.Controls.Add(Me.LabelControl6)
        Me.Controls.Add(Me.PanelControl1)
        Me.FormBorderEffect = DevExpress.XtraEditors.FormBorderEffect.Shadow
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportaInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IMPORTAR INFORMES Y LISTADOS"
        CType(Me.lstFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TileNavPane1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents lstFiles As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents TileNavPane1 As DevExpress.XtraBars.Navigation.TileNavPane
    Friend WithEvents nbRuta As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents nbImportar As DevExpress.XtraBars.Navigation.NavButton
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl38 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Public WithEvents LabelControl30 As DevExpress.XtraEditors.LabelControl
End Class
