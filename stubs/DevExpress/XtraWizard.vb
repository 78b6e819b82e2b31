' Stand-in for the DevExpress WinForms suite (commercial, not served): the wizard (XtraWizard),
' only what the module uses. Pages are panels shown one at a time under a title, with
' Atrás / Siguiente / Finalizar / Cancelar buttons below.

Namespace XtraWizard

    Public Enum WizardStyle
        Wizard97
        WizardAero
    End Enum

    Public Class WizardCommandButtonClickEventArgs
        Inherits EventArgs

        Public ReadOnly Property Page As BaseWizardPage
        Public Property Handled As Boolean

        Public Sub New(ByVal page As BaseWizardPage)
            Me.Page = page
        End Sub
    End Class

    Public Delegate Sub WizardCommandButtonClickEventHandler(ByVal sender As Object, ByVal e As WizardCommandButtonClickEventArgs)

    Public Class BaseWizardPage
        Inherits Panel

        Friend objWizard As WizardControl
        Private mbSiguiente As Boolean = True

        Public Property AllowBack As Boolean = True
        Public Property AllowCancel As Boolean = True
        Public Property AllowFinish As Boolean = True

        Public Property AllowNext As Boolean
            Get
                Return mbSiguiente
            End Get
            Set(value As Boolean)
                mbSiguiente = value
                If objWizard IsNot Nothing Then objWizard.Mostrar()
            End Set
        End Property
    End Class

    Public Class WelcomeWizardPage
        Inherits BaseWizardPage
    End Class

    Public Class CompletionWizardPage
        Inherits BaseWizardPage

        Public Property FinishText As String = ""
        Public Property ProceedText As String = ""
    End Class

    ''' <summary>
    ''' Asistente: Siguiente lanza NextClick y, si el manejador no lo marca Handled ni cambia de
    ''' página, pasa a la siguiente; Finalizar y Cancelar cierran el formulario.
    ''' </summary>
    Public Class WizardControl
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly lblTitulo As Label
        Private ReadOnly pnlBotones As FlowLayoutPanel
        Private WithEvents btnAtras As Button
        Private WithEvents btnSiguiente As Button
        Private WithEvents btnFinalizar As Button
        Private WithEvents btnCancelar As Button
        Private mnPagina As Integer
        Private bPaginaFijada As Boolean
        Private mbUsarCancelar As Boolean = True

        Public ReadOnly Property Pages As New Utils.ColeccionAvisada(Of BaseWizardPage)
        ''' <summary>
        ''' AllowPagePadding is never read, so every page is docked to fill the wizard with no extra
        ''' padding, whereas in DevExpress this property controls the padding around page content.
        ''' </summary>
        Public Property AllowPagePadding As Boolean = True
        ''' <summary>
        ''' WizardStyle is stored but never read, so Wizard97 and WizardAero look the same here,
        ''' whereas in DevExpress the style changes the wizard's layout and appearance.
        ''' </summary>
        Public Property WizardStyle As WizardStyle
        ''' <summary>
        ''' UseAcceptButton is never read, so Enter does not press Siguiente or Finalizar as it does
        ''' in DevExpress; only the cancel button is bound to the form.
        ''' </summary>
        Public Property UseAcceptButton As Boolean = True

        Public Event NextClick As WizardCommandButtonClickEventHandler

        Public Sub New()
            AddHandler Pages.Cambiado, AddressOf Pages_Cambiado
            lblTitulo = New Label With {.Dock = DockStyle.Top, .Height = 40, .Padding = New Padding(12, 0, 0, 0),
                .TextAlign = ContentAlignment.MiddleLeft, .Font = New Font(Control.DefaultFont.FontFamily, 13.0F)}
            pnlBotones = New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 44, .FlowDirection = FlowDirection.RightToLeft,
                .Padding = New Padding(8), .BackColor = SystemColors.Control}
            btnCancelar = New Button With {.Text = "Cancelar", .Width = 85, .Height = 26}
            btnFinalizar = New Button With {.Text = "Finalizar", .Width = 85, .Height = 26}
            btnSiguiente = New Button With {.Text = "Siguiente >", .Width = 85, .Height = 26}
            btnAtras = New Button With {.Text = "< Atrás", .Width = 85, .Height = 26}
            pnlBotones.Controls.AddRange(New Control() {btnCancelar, btnFinalizar, btnSiguiente, btnAtras})
            Controls.Add(lblTitulo)
            Controls.Add(pnlBotones)
            BackColor = Color.White
        End Sub

        Private Sub Pages_Cambiado(sender As Object, e As EventArgs)
            For Each pagina As BaseWizardPage In Pages
                pagina.objWizard = Me
                If Not Controls.Contains(pagina) Then Controls.Add(pagina)
            Next
            Mostrar()
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If TypeOf e.Control Is BaseWizardPage Then
                e.Control.Dock = DockStyle.Fill
                e.Control.BringToFront()
                Mostrar()
            End If
        End Sub

        Public ReadOnly Property SelectedPage As BaseWizardPage
            Get
                If mnPagina < 0 OrElse mnPagina >= Pages.Count Then Return Nothing
                Return Pages(mnPagina)
            End Get
        End Property

        Public Property SelectedPageIndex As Integer
            Get
                Return mnPagina
            End Get
            Set(value As Integer)
                bPaginaFijada = True
                If value < 0 OrElse value >= Pages.Count Then Return
                mnPagina = value
                Mostrar()
            End Set
        End Property

        Public Sub SetNextPage()
            If mnPagina < Pages.Count - 1 Then SelectedPageIndex = mnPagina + 1
        End Sub

        Public Sub SetPreviousPage()
            If mnPagina > 0 Then SelectedPageIndex = mnPagina - 1
        End Sub

        ''' <summary>Muestra la página actual, su título y los botones que permite.</summary>
        Friend Sub Mostrar()
            Dim pagina As BaseWizardPage = SelectedPage
            For Each p As BaseWizardPage In Pages
                p.Visible = p Is pagina
            Next
            If pagina Is Nothing Then Return
            lblTitulo.Text = pagina.Text
            Dim bUltima As Boolean = mnPagina = Pages.Count - 1
            btnAtras.Visible = mnPagina > 0
            btnAtras.Enabled = pagina.AllowBack
            btnSiguiente.Visible = Not bUltima
            btnSiguiente.Enabled = pagina.AllowNext
            btnFinalizar.Visible = bUltima
            btnFinalizar.Enabled = pagina.AllowFinish
            btnCancelar.Visible = pagina.AllowCancel
        End Sub

        Public Property UseCancelButton As Boolean
            Get
                Return mbUsarCancelar
            End Get
            Set(value As Boolean)
                mbUsarCancelar = value
                AplicarBotonesFormulario()
            End Set
        End Property

        ''' <summary>Con UseCancelButton, Escape pulsa Cancelar.</summary>
        Private Sub AplicarBotonesFormulario()
            Dim frm As Form = FindForm()
            If frm Is Nothing Then Return
            If mbUsarCancelar Then
                frm.CancelButton = btnCancelar
            ElseIf frm.CancelButton Is btnCancelar Then
                frm.CancelButton = Nothing
            End If
        End Sub

        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            AplicarBotonesFormulario()
        End Sub

        Private Sub btnSiguiente_Click(sender As Object, e As EventArgs) Handles btnSiguiente.Click
            Dim args As New WizardCommandButtonClickEventArgs(SelectedPage)
            bPaginaFijada = False
            RaiseEvent NextClick(Me, args)
            If Not args.Handled AndAlso Not bPaginaFijada Then SetNextPage()
        End Sub

        ''' <summary>
        ''' Atrás raises no PrevClick event and cannot be handled by the page's code, unlike the
        ''' DevExpress wizard, which raises PrevClick before moving back.
        ''' </summary>
        Private Sub btnAtras_Click(sender As Object, e As EventArgs) Handles btnAtras.Click
            SetPreviousPage()
        End Sub

        ''' <summary>
        ''' Finalizar and Cancelar raise no FinishClick or CancelClick event here and simply close
        ''' the form, whereas DevExpress raises those events for the application to handle.
        ''' </summary>
        Private Sub btnFinalizar_Click(sender As Object, e As EventArgs) Handles btnFinalizar.Click, btnCancelar.Click
            If FindForm() IsNot Nothing Then FindForm().Close()
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            Mostrar()
        End Sub
    End Class

End Namespace
