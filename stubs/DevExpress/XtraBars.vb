' Stand-in for the DevExpress WinForms suite (commercial, not served): bar items, the ribbon and
' the navigation pane (XtraBars, XtraBars.Ribbon, XtraBars.Navigation), only what the module uses.
' The ribbon is a strip of page tabs over the selected page's groups of buttons and editors; the
' TileNavPane is a strip of buttons.

Namespace XtraBars

    ''' <summary>Base de páginas, grupos y elementos: avisa (Cambiado) de lo que cambia lo que se ve.</summary>
    Public MustInherit Class ElementoBarra
        Inherits System.ComponentModel.Component
        Implements Utils.IAvisador

        Private mbVisible As Boolean = True
        Private mbActivo As Boolean = True

        Public Property Name As String = ""
        Friend Event Cambiado As EventHandler Implements Utils.IAvisador.Cambiado

        Protected Sub Avisar()
            RaiseEvent Cambiado(Me, EventArgs.Empty)
        End Sub

        Public Property Visible As Boolean
            Get
                Return mbVisible
            End Get
            Set(value As Boolean)
                mbVisible = value
                Avisar()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return mbActivo
            End Get
            Set(value As Boolean)
                mbActivo = value
                Avisar()
            End Set
        End Property
    End Class

    Public Class ItemClickEventArgs
        Inherits EventArgs

        Public ReadOnly Property Item As BarItem

        Public Sub New(ByVal item As BarItem)
            Me.Item = item
        End Sub
    End Class

    Public Delegate Sub ItemClickEventHandler(ByVal sender As Object, ByVal e As ItemClickEventArgs)

    ''' <summary>Elemento de barra; Ribbon es la cinta a la que se añadió (RibbonControl.Items).</summary>
    Public Class BarItem
        Inherits ElementoBarra

        Public Property Ribbon As Ribbon.RibbonControl
        Public Property Caption As String = ""
        Public Event ItemClick As ItemClickEventHandler

        ''' <summary>Lo que hace pulsar el elemento: lanza ItemClick.</summary>
        Public Sub PerformClick()
            If Enabled Then RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub
    End Class

    Public Class BarButtonItem
        Inherits BarItem
    End Class

    ''' <summary>Editor en la barra; EditValueChanged solo cuando el valor cambia.</summary>
    Public Class BarEditItem
        Inherits BarItem

        Private mValor As Object

        Public Property Edit As XtraEditors.Repository.RepositoryItem
        Public Property EditWidth As Integer = 100
        Public Event EditValueChanged As EventHandler
        Friend Event ValorCambiado As EventHandler

        Public Property EditValue As Object
            Get
                Return mValor
            End Get
            Set(value As Object)
                If Object.Equals(mValor, value) Then Return
                mValor = value
                RaiseEvent ValorCambiado(Me, EventArgs.Empty)
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

End Namespace

Namespace XtraBars.Ribbon

    Public Class RibbonPageGroup
        Inherits ElementoBarra

        Public Property Text As String = ""
        Public ReadOnly Property ItemLinks As New Utils.ColeccionAvisada(Of BarItem)

        Public Sub New()
            AddHandler ItemLinks.Cambiado, Sub(s, e) Avisar()
        End Sub
    End Class

    Public Class RibbonPage
        Inherits ElementoBarra

        Public Property Text As String = ""
        Public ReadOnly Property Groups As New Utils.ColeccionAvisada(Of RibbonPageGroup)

        Public Sub New()
            AddHandler Groups.Cambiado, Sub(s, e) Avisar()
        End Sub
    End Class

    ''' <summary>
    ''' Cinta: pestañas de las páginas visibles y, debajo, los grupos visibles de la página
    ''' seleccionada con un botón por BarButtonItem y un editor por BarEditItem.
    ''' </summary>
    Public Class RibbonControl
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly pnlPestañas As FlowLayoutPanel
        Private ReadOnly pnlGrupos As FlowLayoutPanel
        Private ReadOnly dicControles As New Dictionary(Of BarItem, Control)
        Private mPagina As RibbonPage
        Private ReadOnly objRefresco As Utils.RefrescoAplazado

        Public ReadOnly Property Items As New Utils.ColeccionAvisada(Of BarItem)
        Public ReadOnly Property Pages As New Utils.ColeccionAvisada(Of RibbonPage)
        Public Property StatusBar As RibbonStatusBar

        Public Sub New()
            pnlPestañas = New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 26, .WrapContents = False, .BackColor = SystemColors.ControlLight}
            pnlGrupos = New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .BackColor = SystemColors.Control}
            Controls.Add(pnlGrupos)
            Controls.Add(pnlPestañas)
            Dock = DockStyle.Top
            Height = 124
            objRefresco = New Utils.RefrescoAplazado(Me, AddressOf Construir)
            objRefresco.Programar()
            AddHandler Pages.Cambiado, Sub(s, e) objRefresco.Programar()
            AddHandler Items.Cambiado, Sub(s, e) Items.ToList().ForEach(Sub(i) i.Ribbon = Me)
        End Sub

        Public Property SelectedPage As RibbonPage
            Get
                If mPagina Is Nothing OrElse Not Pages.Contains(mPagina) Then Return Pages.FirstOrDefault(Function(p) p.Visible)
                Return mPagina
            End Get
            Set(value As RibbonPage)
                mPagina = value
                objRefresco.Programar()
            End Set
        End Property

        ''' <summary>Rehace pestañas y grupos.</summary>
        Private Sub Construir()
            For Each ctl As Control In dicControles.Values
                ctl.Dispose()
            Next
            dicControles.Clear()
            pnlPestañas.Controls.Clear()
            pnlGrupos.Controls.Clear()
            Dim paginaActual As RibbonPage = SelectedPage
            For Each pagina As RibbonPage In Pages
                If Not pagina.Visible Then Continue For
                Dim btnPestaña As New Button With {.Text = pagina.Text, .AutoSize = True, .FlatStyle = FlatStyle.Flat, .Height = 24,
                    .Margin = New Padding(2, 1, 0, 0), .BackColor = If(pagina Is paginaActual, Color.White, SystemColors.ControlLight)}
                btnPestaña.FlatAppearance.BorderSize = 0
                Dim paginaBoton As RibbonPage = pagina
                AddHandler btnPestaña.Click, Sub(s, e) SelectedPage = paginaBoton
                pnlPestañas.Controls.Add(btnPestaña)
            Next
            If paginaActual Is Nothing OrElse Not paginaActual.Visible Then Return
            For Each grupo As RibbonPageGroup In paginaActual.Groups
                If grupo.Visible Then pnlGrupos.Controls.Add(CrearGrupo(grupo))
            Next
        End Sub

        Private Function CrearGrupo(ByVal grupo As RibbonPageGroup) As Control
            Dim pnlGrupo As New Panel With {.Height = 92, .Margin = New Padding(2, 2, 2, 0), .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle}
            Dim lblGrupo As New Label With {.Text = grupo.Text, .Dock = DockStyle.Bottom, .Height = 18, .TextAlign = ContentAlignment.MiddleCenter, .ForeColor = Color.DimGray}
            pnlGrupo.Controls.Add(lblGrupo)
            Dim x As Integer = 4
            For Each item As BarItem In grupo.ItemLinks
                Dim ctl As Control = CrearControl(item)
                ctl.Location = New Point(x, 6)
                pnlGrupo.Controls.Add(ctl)
                x += ctl.Width + 4
            Next
            pnlGrupo.Width = Math.Max(x, TextRenderer.MeasureText(grupo.Text, Font).Width + 12)
            Return pnlGrupo
        End Function

        Private Function CrearControl(ByVal item As BarItem) As Control
            RemoveHandler item.Cambiado, AddressOf Item_Cambiado
            Dim ctl As Control
            Dim itemEdicion As BarEditItem = TryCast(item, BarEditItem)
            If itemEdicion IsNot Nothing Then
                Dim pnl As New Panel With {.Width = itemEdicion.EditWidth + TextRenderer.MeasureText(item.Caption, Font).Width + 10, .Height = 26}
                Dim lbl As New Label With {.Text = item.Caption, .AutoSize = True, .Location = New Point(0, 5)}
                Dim editor As Control
                Dim props As XtraEditors.Repository.RepositoryItemSearchLookUpEdit = TryCast(itemEdicion.Edit, XtraEditors.Repository.RepositoryItemSearchLookUpEdit)
                If props IsNot Nothing Then
                    Dim slue As New XtraEditors.SearchLookUpEdit(props)
                    slue.EditValue = itemEdicion.EditValue
                    AddHandler slue.EditValueChanged, Sub(s, e) itemEdicion.EditValue = slue.EditValue
                    AddHandler itemEdicion.ValorCambiado, Sub(s, e) If Not slue.IsDisposed Then slue.EditValue = itemEdicion.EditValue
                    editor = slue
                Else
                    ' Every repository item other than a search lookup gets a plain TextBox in
                    ' this stub, and its text becomes EditValue only on Validated, so EditValue
                    ' turns into a String even for a date or combo item. DevExpress instead builds
                    ' the editor that matches the repository item's type, such as a date edit with
                    ' its calendar.
                    Dim txt As New TextBox With {.Text = Convert.ToString(itemEdicion.EditValue)}
                    AddHandler txt.Validated, Sub(s, e) itemEdicion.EditValue = txt.Text
                    editor = txt
                End If
                editor.SetBounds(pnl.Width - itemEdicion.EditWidth, 2, itemEdicion.EditWidth, 22)
                pnl.Controls.Add(lbl)
                pnl.Controls.Add(editor)
                ctl = pnl
            Else
                Dim btn As New Button With {.Text = item.Caption, .Height = 64, .FlatStyle = FlatStyle.Flat, .BackColor = Color.White,
                    .Width = Math.Max(64, TextRenderer.MeasureText(item.Caption, Font).Width + 16)}
                AddHandler btn.Click, Sub(s, e) item.PerformClick()
                ctl = btn
            End If
            ctl.Enabled = item.Enabled
            dicControles(item) = ctl
            AddHandler item.Cambiado, AddressOf Item_Cambiado
            Return ctl
        End Function

        Private Sub Item_Cambiado(sender As Object, e As EventArgs)
            Dim item As BarItem = DirectCast(sender, BarItem)
            If dicControles.ContainsKey(item) Then
                dicControles(item).Enabled = item.Enabled
                If TypeOf dicControles(item) Is Button Then dicControles(item).Text = item.Caption
            End If
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            objRefresco.Programar()
        End Sub
    End Class

    ''' <summary>
    ''' This stub's status bar is only a docked, coloured strip that draws nothing, whereas the
    ''' DevExpress RibbonStatusBar shows the bar item links placed in it.
    ''' </summary>
    Public Class RibbonStatusBar
        Inherits Control

        Public Property Ribbon As RibbonControl

        Public Sub New()
            Dock = DockStyle.Bottom
            Height = 24
            BackColor = SystemColors.ControlLight
        End Sub
    End Class

End Namespace

Namespace XtraBars.Navigation

    Public Enum NavButtonAlignment
        [Default]
        Near
        Far
        Left
        Right
    End Enum

    Public Class NavElementEventArgs
        Inherits EventArgs

        Public ReadOnly Property Element As NavElement

        Public Sub New(ByVal element As NavElement)
            Me.Element = element
        End Sub
    End Class

    Public Delegate Sub NavElementClickEventHandler(ByVal sender As Object, ByVal e As NavElementEventArgs)

    ''' <summary>Elemento del panel de navegación: un botón con su título (avisa al cambiarlo).</summary>
    Public Class NavElement
        Inherits ElementoBarra

        Private sTitulo As String = ""

        Public Property Caption As String
            Get
                Return sTitulo
            End Get
            Set(value As String)
                sTitulo = value
                Avisar()
            End Set
        End Property

        Public Property Alignment As NavButtonAlignment
        Public Property Padding As Padding
        ''' <summary>
        ''' Of these options this stub reads only the font assigned to Appearance, in
        ''' TileNavPane.CrearBotones, and never draws ImageOptions. DevExpress paints the element's
        ''' image and switches to the hovered, selected or disabled appearance as the element's
        ''' state changes.
        ''' </summary>
        Public ReadOnly Property ImageOptions As New Utils.ImageOptions
        Public ReadOnly Property Appearance As New Utils.AppearanceObject
        Public ReadOnly Property AppearanceHovered As New Utils.AppearanceObject
        Public ReadOnly Property AppearanceSelected As New Utils.AppearanceObject
        Public ReadOnly Property AppearanceDisabled As New Utils.AppearanceObject
        Public Event ElementClick As NavElementClickEventHandler

        Friend Sub LanzarClick()
            If Enabled AndAlso Visible Then RaiseEvent ElementClick(Me, New NavElementEventArgs(Me))
        End Sub
    End Class

    Public Class NavButton
        Inherits NavElement
    End Class

    Public Class TileNavDropDownOptions
        Public Property BeakColor As Color = Color.Empty
    End Class

    Public Class TileNavTile
        Public ReadOnly Property DropDownOptions As New TileNavDropDownOptions
    End Class

    Public Class TileNavCategory
        Inherits NavElement

        Public ReadOnly Property Tile As New TileNavTile
    End Class

    ''' <summary>
    ''' Barra de navegación: cada NavButton visible es un botón (Near a la izquierda, Far/Right a
    ''' la derecha); un botón sin título es un hueco de Padding.Left. Pulsarlo lanza su ElementClick.
    ''' </summary>
    Public Class TileNavPane
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly lstBotones As New List(Of Button)

        Public ReadOnly Property Buttons As New Utils.ColeccionAvisada(Of NavElement)
        Public ReadOnly Property DefaultCategory As New TileNavCategory
        Public Property ButtonPadding As Padding

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            Height = 42
            AddHandler Buttons.Cambiado, Sub(s, e) CrearBotones()
        End Sub

        Private Sub CrearBotones()
            For Each btn As Button In lstBotones
                btn.Dispose()
            Next
            lstBotones.Clear()
            For Each elemento As NavElement In Buttons
                ' A visible element with an empty caption gets no button in this stub and only
                ' adds its Padding.Left as a gap in OnLayout. DevExpress still draws such a
                ' button, for example one that shows only its image.
                If Not elemento.Visible OrElse elemento.Caption = "" Then Continue For
                Dim btn As New Button With {.Text = elemento.Caption, .Enabled = elemento.Enabled, .Tag = elemento,
                    .FlatStyle = FlatStyle.Flat, .BackColor = Color.White, .Cursor = Cursors.Hand}
                If elemento.Appearance.FontAsignada IsNot Nothing Then btn.Font = elemento.Appearance.FontAsignada
                btn.Width = TextRenderer.MeasureText(elemento.Caption, btn.Font).Width + 24
                btn.FlatAppearance.BorderColor = Color.Silver
                Dim elementoBoton As NavElement = elemento
                AddHandler btn.Click, Sub(s, e) elementoBoton.LanzarClick()
                lstBotones.Add(btn)
                Controls.Add(btn)
            Next
            PerformLayout()
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim nAlto As Integer = Math.Max(Height - 2 * Math.Max(ButtonPadding.Top, 4), 20)
            Dim y As Integer = (Height - nAlto) \ 2
            Dim xIzquierda As Integer = 4
            Dim lstDerecha As New List(Of Control)
            For Each elemento As NavElement In Buttons
                If Not elemento.Visible Then Continue For
                Dim btn As Button = lstBotones.FirstOrDefault(Function(b) b.Tag Is elemento)
                Dim bDerecha As Boolean = elemento.Alignment = NavButtonAlignment.Far OrElse elemento.Alignment = NavButtonAlignment.Right
                If btn Is Nothing Then
                    If Not bDerecha Then xIzquierda += Math.Max(elemento.Padding.Left, 0)
                    Continue For
                End If
                If bDerecha Then
                    lstDerecha.Add(btn)
                Else
                    xIzquierda += Math.Max(elemento.Padding.Left, 0)
                    btn.SetBounds(xIzquierda, y, btn.Width, nAlto)
                    xIzquierda += btn.Width + 4
                End If
            Next
            Dim xDerecha As Integer = Width - 4
            For i As Integer = lstDerecha.Count - 1 To 0 Step -1
                xDerecha -= lstDerecha(i).Width
                lstDerecha(i).SetBounds(xDerecha, y, lstDerecha(i).Width, nAlto)
                xDerecha -= 4
            Next
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
