' Stand-in for the DevExpress WinForms suite (commercial, not served): the editors and containers
' of XtraEditors, only what the module and Funciones use, each on the Windows Forms control it
' resembles. An editor (BaseEdit) hosts its inner control, passes its events on as its own and
' shows the AdvancedModeOptions label above it.

Namespace XtraEditors

    Public Enum FormBorderEffect
        [Default]
        None
        Shadow
        Glow
    End Enum

    Public Enum LabelAutoSizeMode
        [Default]
        None
        Horizontal
        Vertical
    End Enum

    Public Enum FindMode
        [Default]
        Always
        FindClick
    End Enum

    Public Enum HotTrackSelectMode
        SelectItemOnHotTrack
        SelectItemOnClick
        SelectItemOnHotTrackEx
    End Enum

    Public Enum CheckMode
        Multiple
        [Single]
    End Enum

    Friend Module Bordes
        ''' <summary>El borde de Windows Forms de un estilo: NoBorder (y Default si bSinPorDefecto) sin borde.</summary>
        Friend Function BordeDe(ByVal estilo As XtraEditors.Controls.BorderStyles, ByVal bSinPorDefecto As Boolean) As System.Windows.Forms.BorderStyle
            Dim bSin As Boolean = estilo = XtraEditors.Controls.BorderStyles.NoBorder OrElse (bSinPorDefecto AndAlso estilo = XtraEditors.Controls.BorderStyles.Default)
            Return If(bSin, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
        End Function
    End Module

    Public Class XtraForm
        Inherits Form

        Public Property FormBorderEffect As FormBorderEffect
        ''' <summary>
        ''' FormBorderEffect is only stored in this stub and nothing reads it, so Shadow and Glow
        ''' draw nothing, unlike DevExpress, where they draw a shadow or glow around the form.
        ''' </summary>
        Public ReadOnly Property Appearance As New Utils.AppearanceObject

        Private bActivado As Boolean

        Public Sub New()
            AddHandler Appearance.Changed, Sub(s, e) If Appearance.Options.UseBackColor Then BackColor = Appearance.BackColor
        End Sub

        Protected Overrides Sub OnActivated(ByVal e As EventArgs)
            bActivado = True
            MyBase.OnActivated(e)
        End Sub

        ''' <summary>Sin gestor de ventanas (Xvfb) nadie activa el formulario mostrado: se activa aquí.</summary>
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            BeginInvoke(New MethodInvoker(Sub() If Not bActivado AndAlso Not IsDisposed Then OnActivated(EventArgs.Empty)))
        End Sub
    End Class

    Public Class LabelControl
        Inherits Label

        Private mModo As LabelAutoSizeMode
        Private mBorde As XtraEditors.Controls.BorderStyles
        Private mbLinea As Boolean

        Public ReadOnly Property Appearance As New Utils.AppearanceObject

        Public Sub New()
            MyBase.AutoSize = True
            AddHandler Appearance.Changed, AddressOf AplicarApariencia
        End Sub

        Private Sub AplicarApariencia(sender As Object, e As EventArgs)
            If Appearance.Options.UseBackColor Then BackColor = Appearance.BackColor
            If Appearance.Options.UseForeColor AndAlso Not Appearance.ForeColor.IsEmpty Then ForeColor = Appearance.ForeColor
            If Appearance.FontAsignada IsNot Nothing Then Font = Appearance.FontAsignada
        End Sub

        ''' <summary>Default ajusta el tamaño al texto; los demás modos conservan el del diseñador.</summary>
        Public Property AutoSizeMode As LabelAutoSizeMode
            Get
                Return mModo
            End Get
            Set(value As LabelAutoSizeMode)
                mModo = value
                MyBase.AutoSize = (value = LabelAutoSizeMode.Default)
            End Set
        End Property

        Public Shadows Property BorderStyle As XtraEditors.Controls.BorderStyles
            Get
                Return mBorde
            End Get
            Set(value As XtraEditors.Controls.BorderStyles)
                mBorde = value
                MyBase.BorderStyle = BordeDe(value, True)
            End Set
        End Property

        ''' <summary>Con True se dibuja una línea horizontal (separador).</summary>
        Public Property LineVisible As Boolean
            Get
                Return mbLinea
            End Get
            Set(value As Boolean)
                mbLinea = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mbLinea Then e.Graphics.DrawLine(SystemPens.ControlDark, 0, Height \ 2, Width, Height \ 2)
        End Sub
    End Class

    Public Class SimpleButton
        Inherits Button

        Public ReadOnly Property Appearance As New Utils.AppearanceObject
        ''' <summary>
        ''' ImageOptions and PaintStyle are only stored in this stub: no image is ever drawn on the
        ''' button, unlike DevExpress, which shows ImageOptions.Image on it. The Appearance handler
        ''' applies only an assigned font, so colors set through Appearance have no effect here,
        ''' unlike DevExpress.
        ''' </summary>
        Public ReadOnly Property ImageOptions As New Utils.ImageOptions
        Public Property PaintStyle As XtraEditors.Controls.PaintStyles

        Public Sub New()
            AddHandler Appearance.Changed, Sub(s, e) If Appearance.FontAsignada IsNot Nothing Then Font = Appearance.FontAsignada
        End Sub
    End Class

    Public Class PanelControl
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize

        Private mBorde As XtraEditors.Controls.BorderStyles

        Public ReadOnly Property Appearance As New Utils.AppearanceObject

        Public Sub New()
            MyBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            AddHandler Appearance.Changed, Sub(s, e) If Appearance.Options.UseBackColor Then BackColor = Appearance.BackColor
        End Sub

        Public Shadows Property BorderStyle As XtraEditors.Controls.BorderStyles
            Get
                Return mBorde
            End Get
            Set(value As XtraEditors.Controls.BorderStyles)
                mBorde = value
                MyBase.BorderStyle = BordeDe(value, False)
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class GroupControl
        Inherits GroupBox
        Implements System.ComponentModel.ISupportInitialize

        Private msTitulo As String = ""
        Private mbVerTitulo As Boolean = True

        ''' <summary>
        ''' Appearance, AppearanceCaption and CustomHeaderButtonsLocation are never read in this
        ''' stub, so their colors and fonts are not applied, unlike DevExpress, which applies them
        ''' to the group body and its caption.
        ''' </summary>
        Public ReadOnly Property Appearance As New Utils.AppearanceObject
        Public ReadOnly Property AppearanceCaption As New Utils.AppearanceObject
        Public Property CustomHeaderButtonsLocation As Utils.GroupElementLocation

        Public Property ShowCaption As Boolean
            Get
                Return mbVerTitulo
            End Get
            Set(value As Boolean)
                mbVerTitulo = value
                MyBase.Text = If(value, msTitulo, "")
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return msTitulo
            End Get
            Set(value As String)
                msTitulo = If(value, "")
                MyBase.Text = If(mbVerTitulo, msTitulo, "")
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' Base de los editores: aloja el control interior (que recibe el foco y cuyos eventos de
    ''' teclado, ratón y foco se lanzan como del editor) y la etiqueta del modo avanzado.
    ''' </summary>
    Public MustInherit Class BaseEdit
        Inherits Control

        Protected ctlEditor As Control
        Private lblEtiqueta As Label
        Private objProps As Repository.RepositoryItem

        Public Property EnterMoveNextControl As Boolean

        Protected Sub New(ByVal props As Repository.RepositoryItem, ByVal editor As Control)
            SetStyle(ControlStyles.Selectable, True)
            MyBase.TabStop = False
            objProps = props
            ctlEditor = editor
            editor.Dock = DockStyle.Fill
            lblEtiqueta = New Label With {.Dock = DockStyle.Top, .Height = 14, .AutoSize = False, .ForeColor = Color.DimGray,
                .Font = New Font(Control.DefaultFont.FontFamily, 7.5F), .Visible = False}
            Controls.Add(editor)
            Controls.Add(lblEtiqueta)
            AddHandler editor.KeyDown, AddressOf Editor_KeyDown
            AddHandler editor.KeyUp, Sub(s, e) OnKeyUp(e)
            AddHandler editor.KeyPress, Sub(s, e) OnKeyPress(e)
            AddHandler editor.Click, Sub(s, e) OnClick(e)
            AddHandler editor.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler editor.TextChanged, Sub(s, e) OnTextChanged(e)
            AddHandler editor.LostFocus, AddressOf Editor_LostFocus
            AddHandler props.Cambiado, Sub(s, e) PropiedadesCambiadas()
            Size = New Size(100, 20)
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            PropiedadesCambiadas()
        End Sub

        ''' <summary>Aplica al control lo que dice Properties (al crearse y cuando cambia).</summary>
        Protected Overridable Sub PropiedadesCambiadas()
            lblEtiqueta.Text = objProps.AdvancedModeOptions.Label
            lblEtiqueta.Visible = objProps.UseAdvancedMode = Utils.DefaultBoolean.True AndAlso lblEtiqueta.Text <> ""
        End Sub

        Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs)
            OnKeyDown(e)
            If EnterMoveNextControl AndAlso Not e.Handled AndAlso e.KeyCode = Keys.Return AndAlso Parent IsNot Nothing Then
                Parent.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Private Sub Editor_LostFocus(sender As Object, e As EventArgs)
            MyBase.OnLostFocus(e)
        End Sub

        ''' <summary>El foco pasa al control interior; la pérdida propia de ese paso no se avisa.</summary>
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            ctlEditor.Focus()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        End Sub

        Public Overrides Property Text As String
            Get
                If ctlEditor Is Nothing Then Return ""
                Return ctlEditor.Text
            End Get
            Set(value As String)
                If ctlEditor IsNot Nothing Then ctlEditor.Text = value
            End Set
        End Property

        Public Overridable Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString())
            End Set
        End Property
    End Class

    Public Class TextEdit
        Inherits BaseEdit

        Private mValor As Object

        Public ReadOnly Property Properties As Repository.RepositoryItemTextEdit

        Public Sub New()
            Me.New(New Repository.RepositoryItemTextEdit, New TextBox With {.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle})
        End Sub

        Protected Sub New(ByVal props As Repository.RepositoryItemTextEdit, ByVal editor As Control)
            MyBase.New(props, editor)
            Properties = props
        End Sub

        ''' <summary>El valor puesto (p. ej. un número) mientras el texto no cambie; si no, el texto.</summary>
        Public Overrides Property EditValue As Object
            Get
                If mValor IsNot Nothing AndAlso Convert.ToString(mValor) = Text Then Return mValor
                Return Text
            End Get
            Set(value As Object)
                mValor = If(IsDBNull(value), Nothing, value)
                MyBase.EditValue = value
            End Set
        End Property
    End Class

    Public Class MemoEdit
        Inherits TextEdit

        Public Shadows ReadOnly Property Properties As Repository.RepositoryItemMemoEdit

        Public Sub New()
            MyBase.New(New Repository.RepositoryItemMemoEdit, New TextBox With {.Multiline = True, .AcceptsReturn = True,
                .ScrollBars = ScrollBars.Vertical, .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle})
            Properties = DirectCast(MyBase.Properties, Repository.RepositoryItemMemoEdit)
        End Sub
    End Class

    ''' <summary>Lista desplegable editable sobre un ComboBox; Properties.Items es la lista.</summary>
    Public Class ComboBoxEdit
        Inherits BaseEdit

        Private WithEvents cbo As ComboBox

        Public ReadOnly Property Properties As Repository.RepositoryItemComboBox
        Public Event SelectedIndexChanged As EventHandler

        Public Sub New()
            Me.New(New Repository.RepositoryItemComboBox)
        End Sub

        Private Sub New(ByVal props As Repository.RepositoryItemComboBox)
            MyBase.New(props, New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown, .IntegralHeight = False})
            cbo = DirectCast(ctlEditor, ComboBox)
            Properties = props
            AddHandler Properties.Items.Cambiado, AddressOf Items_Cambiado
        End Sub

        Protected Overrides Sub PropiedadesCambiadas()
            MyBase.PropiedadesCambiadas()
            If Properties Is Nothing Then Return
            If cbo.Sorted <> Properties.Sorted Then cbo.Sorted = Properties.Sorted
            Dim estilo As ComboBoxStyle = If(Properties.TextEditStyle = XtraEditors.Controls.TextEditStyles.Standard, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
            If cbo.DropDownStyle <> estilo Then cbo.DropDownStyle = estilo
        End Sub

        Private Sub Items_Cambiado(sender As Object, e As EventArgs)
            Dim lista As Utils.ColeccionAvisada(Of Object) = Properties.Items
            If lista.Count = cbo.Items.Count + 1 AndAlso Not cbo.Sorted Then
                cbo.Items.Add(lista(lista.Count - 1))
            ElseIf lista.Count = 0 Then
                cbo.Items.Clear()
            Else
                cbo.BeginUpdate()
                cbo.Items.Clear()
                cbo.Items.AddRange(lista.ToArray())
                cbo.EndUpdate()
            End If
        End Sub

        ''' <summary>Un índice fuera de la lista no selecciona nada; -1 deja el texto vacío.</summary>
        Public Property SelectedIndex As Integer
            Get
                Return cbo.SelectedIndex
            End Get
            Set(value As Integer)
                If value < -1 OrElse value >= cbo.Items.Count Then value = -1
                cbo.SelectedIndex = value
                If value = -1 AndAlso cbo.DropDownStyle <> ComboBoxStyle.DropDownList Then cbo.Text = ""
            End Set
        End Property

        Public Overrides Property EditValue As Object
            Get
                If cbo.SelectedIndex >= 0 Then Return cbo.SelectedItem
                Return Text
            End Get
            Set(value As Object)
                Dim sTexto As String = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString())
                Dim nIndice As Integer = cbo.FindStringExact(sTexto)
                If nIndice >= 0 Then SelectedIndex = nIndice Else Text = sTexto
            End Set
        End Property

        Private Sub cbo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo.SelectedIndexChanged
            RaiseEvent SelectedIndexChanged(Me, e)
        End Sub
    End Class

    ''' <summary>Fecha sobre un DateTimePicker; EditValue es la fecha o Nothing (vacío).</summary>
    Public Class DateEdit
        Inherits BaseEdit

        Private WithEvents dtp As DateTimePicker
        Private bVacio As Boolean = True
        Private bPoniendo As Boolean

        Public ReadOnly Property Properties As Repository.RepositoryItemDateEdit

        Public Sub New()
            Me.New(New Repository.RepositoryItemDateEdit)
        End Sub

        Private Sub New(ByVal props As Repository.RepositoryItemDateEdit)
            MyBase.New(props, New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = " "})
            dtp = DirectCast(ctlEditor, DateTimePicker)
            Properties = props
            ' Mono's drop-down calendar: picking the date already shown raises no ValueChanged nor CloseUp.
            Dim fiCalendario = GetType(DateTimePicker).GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).FirstOrDefault(Function(f) f.FieldType Is GetType(MonthCalendar))
            If fiCalendario IsNot Nothing Then AddHandler DirectCast(fiCalendario.GetValue(dtp), MonthCalendar).DateSelected, Sub(s, e) MostrarVacio(False)
        End Sub

        Private Sub MostrarVacio(ByVal bValor As Boolean)
            bVacio = bValor
            dtp.CustomFormat = If(bValor, " ", Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern)
            dtp.Invalidate()
        End Sub

        Private Sub dtp_ValueChanged(sender As Object, e As EventArgs) Handles dtp.ValueChanged, dtp.CloseUp
            If Not bPoniendo Then MostrarVacio(False)
        End Sub

        Public Overrides Property EditValue As Object
            Get
                If bVacio Then Return Nothing
                ' Only the date part is returned, so any time of day in the value set through
                ' EditValue is lost. DevExpress DateEdit keeps the full DateTime in EditValue.
                Return dtp.Value.Date
            End Get
            Set(value As Object)
                bPoniendo = True
                Try
                    If value Is Nothing OrElse IsDBNull(value) OrElse Trim(Convert.ToString(value)) = "" Then
                        MostrarVacio(True)
                    Else
                        dtp.Value = CDate(value)
                        MostrarVacio(False)
                    End If
                Finally
                    bPoniendo = False
                End Try
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                If bVacio OrElse dtp Is Nothing Then Return ""
                Return dtp.Value.ToShortDateString()
            End Get
            Set(value As String)
                If dtp IsNot Nothing Then EditValue = If(IsDate(value), CDate(value), Nothing)
            End Set
        End Property
    End Class

    ''' <summary>Casilla sobre un CheckBox; Text es el título (Properties.Caption).</summary>
    Public Class CheckEdit
        Inherits BaseEdit

        Private chk As CheckBox

        Public ReadOnly Property Properties As Repository.RepositoryItemCheckEdit

        Public Sub New()
            Me.New(New Repository.RepositoryItemCheckEdit)
        End Sub

        Private Sub New(ByVal props As Repository.RepositoryItemCheckEdit)
            MyBase.New(props, New CheckBox)
            chk = DirectCast(ctlEditor, CheckBox)
            Properties = props
        End Sub

        Protected Overrides Sub PropiedadesCambiadas()
            MyBase.PropiedadesCambiadas()
            If Properties IsNot Nothing AndAlso chk.Text <> Properties.Caption Then chk.Text = Properties.Caption
        End Sub

        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                If Properties IsNot Nothing Then Properties.Caption = value
            End Set
        End Property

        Public Property Checked As Boolean
            Get
                Return chk.Checked
            End Get
            Set(value As Boolean)
                chk.Checked = value
            End Set
        End Property

        Public Overrides Property EditValue As Object
            Get
                Return chk.Checked
            End Get
            Set(value As Object)
                chk.Checked = Not (value Is Nothing OrElse IsDBNull(value)) AndAlso CBool(value)
            End Set
        End Property

    End Class

    ''' <summary>Lista sobre un ListBox; Text es el texto del elemento seleccionado.</summary>
    Public Class ListBoxControl
        Inherits ListBox
        Implements System.ComponentModel.ISupportInitialize

        Private mBorde As XtraEditors.Controls.BorderStyles

        Public Sub New()
            IntegralHeight = False
            BackColor = SystemColors.Window
        End Sub

        Public ReadOnly Property ItemCount As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>Un índice fuera de la lista no selecciona nada.</summary>
        Public Overrides Property SelectedIndex As Integer
            Get
                Return MyBase.SelectedIndex
            End Get
            Set(value As Integer)
                If value < -1 OrElse value >= Items.Count Then value = -1
                MyBase.SelectedIndex = value
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                If MyBase.SelectedIndex < 0 Then Return ""
                Return GetItemText(SelectedItem)
            End Get
            Set(value As String)
                MyBase.Text = value
            End Set
        End Property

        Public Shadows Property BorderStyle As XtraEditors.Controls.BorderStyles
            Get
                Return mBorde
            End Get
            Set(value As XtraEditors.Controls.BorderStyles)
                mBorde = value
                MyBase.BorderStyle = BordeDe(value, False)
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Lista de casillas sobre un CheckedListBox; CheckedItems son las marcadas.</summary>
    Public Class CheckedListBoxControl
        Inherits CheckedListBox
        Implements System.ComponentModel.ISupportInitialize

        Private mBorde As XtraEditors.Controls.BorderStyles

        Public Property CheckMode As CheckMode
        Public Property CheckStyle As XtraEditors.Controls.CheckStyles
        Public Property HotTrackSelectMode As HotTrackSelectMode

        Public Sub New()
            IntegralHeight = False
            BackColor = SystemColors.Window
        End Sub

        Public Shadows Property BorderStyle As XtraEditors.Controls.BorderStyles
            Get
                Return mBorde
            End Get
            Set(value As XtraEditors.Controls.BorderStyles)
                mBorde = value
                MyBase.BorderStyle = BordeDe(value, False)
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' Cuadro de búsqueda: lo escrito filtra su Client (una rejilla) y cada botón visible de
    ''' Properties.Buttons, con su ayuda, lanza ButtonClick.
    ''' </summary>
    Public Class SearchControl
        Inherits BaseEdit

        Private pnlBotones As FlowLayoutPanel
        Private ttAyuda As New ToolTip

        Public ReadOnly Property Properties As Repository.RepositoryItemSearchControl
        Public Event ButtonClick As XtraEditors.Controls.ButtonPressedEventHandler

        Public Sub New()
            Me.New(New Repository.RepositoryItemSearchControl)
        End Sub

        Private Sub New(ByVal props As Repository.RepositoryItemSearchControl)
            MyBase.New(props, New TextBox With {.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle})
            Properties = props
            pnlBotones = New FlowLayoutPanel With {.Dock = DockStyle.Right, .AutoSize = True, .WrapContents = False, .Padding = New Padding(0), .Margin = New Padding(0)}
            Controls.Add(pnlBotones)
            AddHandler Properties.Buttons.Cambiado, Sub(s, e) CrearBotones()
        End Sub

        Public Property Client As Object
            Get
                Return Properties.Client
            End Get
            Set(value As Object)
                Properties.Client = value
            End Set
        End Property

        Private Sub CrearBotones()
            pnlBotones.Controls.Clear()
            For Each boton As XtraEditors.Controls.EditorButton In Properties.Buttons
                If Not boton.Visible Then Continue For
                Dim btn As New Button With {.Width = 24, .Height = 22, .Margin = New Padding(0), .FlatStyle = FlatStyle.Flat,
                    .Text = Rotulo(boton), .Enabled = boton.Enabled, .Tag = boton, .Font = New Font(Control.DefaultFont.FontFamily, 7.0F)}
                btn.FlatAppearance.BorderSize = 0
                ttAyuda.SetToolTip(btn, If(boton.Kind = XtraEditors.Controls.ButtonPredefines.Clear, "Borrar", boton.TextoAyuda()))
                AddHandler btn.Click, AddressOf Boton_Click
                pnlBotones.Controls.Add(btn)
            Next
        End Sub

        ''' <summary>Rótulo corto: el título del botón o las iniciales de su ayuda.</summary>
        Private Shared Function Rotulo(ByVal boton As XtraEditors.Controls.EditorButton) As String
            If boton.Kind = XtraEditors.Controls.ButtonPredefines.Clear Then Return "×"
            If boton.Caption <> "" Then Return boton.Caption
            Dim sAyuda As String = boton.TextoAyuda().Split(ChrW(13))(0)
            Return String.Concat(sAyuda.Split(" "c).Where(Function(p) p <> "" AndAlso Char.IsUpper(p(0))).Select(Function(p) p(0)))
        End Function

        Private Sub Boton_Click(sender As Object, e As EventArgs)
            Dim boton As XtraEditors.Controls.EditorButton = DirectCast(DirectCast(sender, Button).Tag, XtraEditors.Controls.EditorButton)
            If boton.Kind = XtraEditors.Controls.ButtonPredefines.Clear Then Text = ""
            RaiseEvent ButtonClick(Me, New XtraEditors.Controls.ButtonPressedEventArgs(boton))
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Dim grid As XtraGrid.GridControl = TryCast(Properties.Client, XtraGrid.GridControl)
            Dim vista As XtraGrid.Views.Grid.GridView = If(grid Is Nothing, Nothing, TryCast(grid.MainView, XtraGrid.Views.Grid.GridView))
            If vista IsNot Nothing Then vista.FindFilterText = Text
        End Sub
    End Class

    ''' <summary>
    ''' Desplegable de búsqueda: ShowPopup abre bajo el editor las filas de Properties.DataSource en
    ''' las columnas de Properties.PopupView, con un cuadro para buscar. Elegir una fila (clic o
    ''' Intro) la enfoca en la vista, lanza QueryCloseUp y, si no se cancela, pone EditValue
    ''' (ValueMember) y el texto (DisplayMember).
    ''' </summary>
    Public Class SearchLookUpEdit
        Inherits BaseEdit

        Private txtTexto As TextBox
        Private btnDesplegar As Button
        Private mValor As Object
        Private frmPopup As frmDesplegable

        Public ReadOnly Property Properties As Repository.RepositoryItemSearchLookUpEdit
        Public Event Popup As EventHandler
        Public Event QueryCloseUp As System.ComponentModel.CancelEventHandler
        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Me.New(New Repository.RepositoryItemSearchLookUpEdit)
        End Sub

        Friend Sub New(ByVal props As Repository.RepositoryItemSearchLookUpEdit)
            MyBase.New(props, New TextBox With {.ReadOnly = True, .BackColor = SystemColors.Window, .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle})
            Properties = props
            txtTexto = DirectCast(ctlEditor, TextBox)
            btnDesplegar = New Button With {.Dock = DockStyle.Right, .Width = 18, .FlatStyle = FlatStyle.Flat, .TabStop = False, .Cursor = Cursors.Default}
            btnDesplegar.FlatAppearance.BorderSize = 0
            AddHandler btnDesplegar.Paint, Sub(s, e) ControlPaint.DrawComboButton(e.Graphics, btnDesplegar.ClientRectangle, ButtonState.Flat)
            txtTexto.Controls.Add(btnDesplegar)
            AddHandler btnDesplegar.Click, Sub(s, e) ShowPopup()
            AddHandler txtTexto.Click, Sub(s, e) ShowPopup()
            AddHandler txtTexto.KeyDown, AddressOf Texto_KeyDown
            AddHandler txtTexto.KeyPress, AddressOf Texto_KeyPress
        End Sub

        Protected Overrides Sub PropiedadesCambiadas()
            MyBase.PropiedadesCambiadas()
            If Properties IsNot Nothing Then txtTexto.Text = Properties.TextoDe(mValor)
        End Sub

        Public Overrides Property EditValue As Object
            Get
                Return mValor
            End Get
            Set(value As Object)
                Dim bCambia As Boolean = Not Object.Equals(mValor, value)
                mValor = value
                txtTexto.Text = Properties.TextoDe(value)
                If bCambia Then RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public ReadOnly Property IsPopupOpen As Boolean
            Get
                Return frmPopup IsNot Nothing AndAlso Not frmPopup.IsDisposed
            End Get
        End Property

        Private Sub Texto_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.F4 OrElse (e.Alt AndAlso e.KeyCode = Keys.Down) Then ShowPopup()
        End Sub

        Private Sub Texto_KeyPress(sender As Object, e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) Then
                ShowPopup(e.KeyChar.ToString())
                e.Handled = True
            End If
        End Sub

        Public Sub ShowPopup()
            ShowPopup("")
        End Sub

        Private Sub ShowPopup(ByVal sBuscar As String)
            If IsPopupOpen Then Return
            frmPopup = New frmDesplegable(Me, sBuscar)
            Dim tamaño As Size = Properties.PopupFormSize
            If tamaño.Width <= 0 Then tamaño.Width = Math.Max(Width, 400)
            If tamaño.Height <= 0 Then tamaño.Height = 300
            Dim punto As Point = If(IsHandleCreated, PointToScreen(New Point(0, Height)), Cursor.Position)
            Dim pantalla As Rectangle = Screen.FromPoint(punto).WorkingArea
            punto.X = Math.Max(pantalla.Left, Math.Min(punto.X, pantalla.Right - tamaño.Width))
            If punto.Y + tamaño.Height > pantalla.Bottom Then punto.Y = Math.Max(pantalla.Top, punto.Y - Height - tamaño.Height)
            frmPopup.Bounds = New Rectangle(punto, tamaño)
            frmPopup.Show(FindForm())
            RaiseEvent Popup(Me, EventArgs.Empty)
        End Sub

        Public Sub ClosePopup()
            If Not IsPopupOpen Then Return
            Dim frm As frmDesplegable = frmPopup
            frmPopup = Nothing
            frm.Close()
        End Sub

        ''' <summary>El usuario eligió la fila h del desplegable.</summary>
        Friend Sub Elegir(ByVal h As Integer)
            Dim vista As XtraGrid.Views.Grid.GridView = Properties.PopupView
            If h < 0 OrElse h >= vista.RowCount Then Return
            vista.FocusedRowHandle = h
            Dim args As New System.ComponentModel.CancelEventArgs
            RaiseEvent QueryCloseUp(Me, args)
            If args.Cancel Then Return
            Dim oValor As Object = vista.GetRowCellValue(h, Properties.ValueMember)
            ClosePopup()
            EditValue = oValor
            If CanFocus Then Focus()
        End Sub

        ''' <summary>Ventana del desplegable: cuadro de búsqueda y la rejilla de la vista.</summary>
        Private Class frmDesplegable
            Inherits Form

            Private ReadOnly objEditor As SearchLookUpEdit
            Private ReadOnly txtBuscar As TextBox
            Private ReadOnly grid As XtraGrid.GridControl
            Private ReadOnly vista As XtraGrid.Views.Grid.GridView
            Private bEligiendo As Boolean

            Public Sub New(ByVal editor As SearchLookUpEdit, ByVal sBuscar As String)
                objEditor = editor
                FormBorderStyle = FormBorderStyle.FixedSingle
                ControlBox = False
                Text = ""
                ShowInTaskbar = False
                StartPosition = FormStartPosition.Manual
                vista = editor.Properties.PopupView
                txtBuscar = New TextBox With {.Dock = DockStyle.Top}
                grid = New XtraGrid.GridControl With {.Dock = DockStyle.Fill, .bSoloLectura = True}
                Controls.Add(grid)
                Controls.Add(txtBuscar)
                grid.MainView = vista
                grid.DataSource = editor.Properties.DataSource
                vista.FindFilterText = sBuscar
                txtBuscar.Text = sBuscar
                txtBuscar.SelectionStart = sBuscar.Length
                AddHandler txtBuscar.TextChanged, Sub(s, e) vista.FindFilterText = txtBuscar.Text
                AddHandler grid.FilaPulsada, AddressOf Elegir
            End Sub

            ''' <summary>Un clic fuera del desplegable lo cierra (también sin gestor de ventanas).</summary>
            Private Class FiltroClics
                Implements IMessageFilter

                Private ReadOnly frm As frmDesplegable

                Public Sub New(ByVal frm As frmDesplegable)
                    Me.frm = frm
                End Sub

                Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
                    If m.Msg <> &H201 AndAlso m.Msg <> &H204 AndAlso m.Msg <> &HA1 Then Return False
                    Dim ctl As Control = Control.FromHandle(m.HWnd)
                    If ctl Is Nothing OrElse ctl.FindForm() Is frm OrElse frm.objEditor.Contains(ctl) OrElse frm.bEligiendo Then Return False
                    frm.BeginInvoke(New MethodInvoker(AddressOf frm.objEditor.ClosePopup))
                    Return False
                End Function
            End Class

            Private objFiltro As FiltroClics

            Protected Overrides Sub OnLoad(ByVal e As EventArgs)
                MyBase.OnLoad(e)
                objFiltro = New FiltroClics(Me)
                Application.AddMessageFilter(objFiltro)
            End Sub

            Private Sub Elegir(ByVal h As Integer)
                bEligiendo = True
                Try
                    objEditor.Elegir(h)
                Finally
                    bEligiendo = False
                End Try
            End Sub

            Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
                Select Case keyData
                    Case Keys.Enter
                        Elegir(vista.FocusedRowHandle)
                        Return True
                    Case Keys.Escape
                        objEditor.ClosePopup()
                        Return True
                    Case Keys.Down, Keys.Up
                        If txtBuscar.Focused Then
                            grid.Focus()
                            Return True
                        End If
                End Select
                Return MyBase.ProcessCmdKey(msg, keyData)
            End Function

            Protected Overrides Sub OnShown(ByVal e As EventArgs)
                MyBase.OnShown(e)
                txtBuscar.Focus()
            End Sub

            Protected Overrides Sub OnDeactivate(ByVal e As EventArgs)
                MyBase.OnDeactivate(e)
                If Not bEligiendo AndAlso Not IsDisposed Then objEditor.ClosePopup()
            End Sub

            Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
                If objFiltro IsNot Nothing Then Application.RemoveMessageFilter(objFiltro)
                vista.FindFilterText = ""
                MyBase.OnFormClosed(e)
            End Sub
        End Class
    End Class

End Namespace
