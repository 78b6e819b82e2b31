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
        Private mbAtras As Boolean = True
        Private mbCancelar As Boolean = True
        Private mbFinalizar As Boolean = True

        Private Sub Avisar()
            If objWizard IsNot Nothing Then objWizard.Mostrar()
        End Sub

        Public Property AllowNext As Boolean
            Get
                Return mbSiguiente
            End Get
            Set(value As Boolean)
                mbSiguiente = value
                Avisar()
            End Set
        End Property

        Public Property AllowBack As Boolean
            Get
                Return mbAtras
            End Get
            Set(value As Boolean)
                mbAtras = value
                Avisar()
            End Set
        End Property

        Public Property AllowCancel As Boolean
            Get
                Return mbCancelar
            End Get
            Set(value As Boolean)
                mbCancelar = value
                Avisar()
            End Set
        End Property

        Public Property AllowFinish As Boolean
            Get
                Return mbFinalizar
            End Get
            Set(value As Boolean)
                mbFinalizar = value
                Avisar()
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                Avisar()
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

    Public Class WizardPageCollection
        Inherits System.Collections.ObjectModel.Collection(Of BaseWizardPage)

        Private ReadOnly objWizard As WizardControl

        Friend Sub New(ByVal wizard As WizardControl)
            objWizard = wizard
        End Sub

        Public Sub AddRange(ByVal paginas As BaseWizardPage())
            For Each pagina As BaseWizardPage In paginas
                Add(pagina)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As BaseWizardPage)
            MyBase.InsertItem(index, item)
            item.objWizard = objWizard
            If Not objWizard.Controls.Contains(item) Then objWizard.Controls.Add(item)
            objWizard.Mostrar()
        End Sub
    End Class

    ''' <summary>
    ''' Asistente: Siguiente lanza NextClick y, si el manejador no lo marca Handled ni cambia de
    ''' página, pasa a la siguiente; Finalizar y Cancelar cierran el formulario salvo Handled.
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
        Private mbUsarAceptar As Boolean = True

        Public ReadOnly Property Pages As WizardPageCollection
        Public Property AllowPagePadding As Boolean = True
        Public Property WizardStyle As WizardStyle

        Public Event NextClick As WizardCommandButtonClickEventHandler
        Public Event PrevClick As WizardCommandButtonClickEventHandler
        Public Event FinishClick As System.ComponentModel.CancelEventHandler
        Public Event CancelClick As System.ComponentModel.CancelEventHandler
        Public Event SelectedPageChanged As EventHandler

        Public Sub New()
            Pages = New WizardPageCollection(Me)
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
                Dim bCambia As Boolean = value <> mnPagina
                mnPagina = value
                Mostrar()
                If bCambia Then RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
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

        Public Property UseAcceptButton As Boolean
            Get
                Return mbUsarAceptar
            End Get
            Set(value As Boolean)
                mbUsarAceptar = value
                AplicarBotonesFormulario()
            End Set
        End Property

        ''' <summary>Con UseCancelButton Escape pulsa Cancelar; con UseAcceptButton Intro pulsa Siguiente.</summary>
        Private Sub AplicarBotonesFormulario()
            Dim frm As Form = FindForm()
            If frm Is Nothing Then Return
            If mbUsarCancelar Then
                frm.CancelButton = btnCancelar
            ElseIf frm.CancelButton Is btnCancelar Then
                frm.CancelButton = Nothing
            End If
            If mbUsarAceptar Then
                frm.AcceptButton = btnSiguiente
            ElseIf frm.AcceptButton Is btnSiguiente Then
                frm.AcceptButton = Nothing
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

        Private Sub btnAtras_Click(sender As Object, e As EventArgs) Handles btnAtras.Click
            Dim args As New WizardCommandButtonClickEventArgs(SelectedPage)
            bPaginaFijada = False
            RaiseEvent PrevClick(Me, args)
            If Not args.Handled AndAlso Not bPaginaFijada Then SetPreviousPage()
        End Sub

        Private Sub btnFinalizar_Click(sender As Object, e As EventArgs) Handles btnFinalizar.Click
            Dim args As New System.ComponentModel.CancelEventArgs
            RaiseEvent FinishClick(Me, args)
            If Not args.Cancel AndAlso FindForm() IsNot Nothing Then FindForm().Close()
        End Sub

        Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
            Dim args As New System.ComponentModel.CancelEventArgs
            RaiseEvent CancelClick(Me, args)
            If Not args.Cancel AndAlso FindForm() IsNot Nothing Then FindForm().Close()
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            Mostrar()
        End Sub
    End Class

End Namespace
