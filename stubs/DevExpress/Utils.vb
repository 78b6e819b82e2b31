' Stand-in for the DevExpress WinForms suite (commercial, not served): DevExpress.Utils, Utils.Svg,
' Utils.Drawing, XtraSplashScreen and Data, only the members the module and Funciones use.

Namespace Utils

    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum

    Public Enum FormatType
        None
        Numeric
        DateTime
        Custom
    End Enum

    Public Enum GroupElementLocation
        [Default]
        BeforeText
        AfterText
    End Enum

    Public Enum ToolTipAnchor
        [Default]
        [Object]
        Cursor
    End Enum

    Public Class KeyShortcut
        Public ReadOnly Property Key As Keys

        Public Sub New(ByVal key As Keys)
            Me.Key = key
        End Sub
    End Class

    ''' <summary>Formato de presentación o edición de un editor.</summary>
    Public Class FormatInfo
        Public Property FormatType As FormatType
        Public Property FormatString As String = ""
    End Class

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseFont As Boolean
        Public Property UseBorderColor As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    ''' <summary>Colores y fuente de un elemento; el control dueño los aplica al cambiar.</summary>
    Public Class AppearanceObject
        Private mBackColor As Color = Color.Empty
        Private mForeColor As Color = Color.Empty
        Private mFont As Font

        Public ReadOnly Property Options As New AppearanceOptions
        Public Property BackColor2 As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property GradientMode As System.Drawing.Drawing2D.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal

        Public Event Changed As EventHandler

        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                Options.UseBackColor = True
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return mForeColor
            End Get
            Set(value As Color)
                mForeColor = value
                Options.UseForeColor = True
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Font As Font
            Get
                Return If(mFont, Control.DefaultFont)
            End Get
            Set(value As Font)
                mFont = value
                Options.UseFont = True
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Friend ReadOnly Property FontAsignada As Font
            Get
                Return mFont
            End Get
        End Property

        ''' <summary>Escribe el texto centrado verticalmente en el rectángulo, con la fuente y el color de la apariencia.</summary>
        Public Sub DrawString(ByVal cache As Drawing.GraphicsCache, ByVal sTexto As String, ByVal rect As Rectangle)
            Dim colTexto As Color = If(mForeColor.IsEmpty, SystemColors.ControlText, mForeColor)
            TextRenderer.DrawText(cache.Graphics, sTexto, Font, rect, colTexto, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.Left)
        End Sub
    End Class

    Public Class SerializableAppearanceObject
        Inherits AppearanceObject
    End Class

    Public Class DxImageUri
        Public Property Uri As String = ""
    End Class

    ''' <summary>Imagen de un botón o elemento: solo se guarda.</summary>
    Public Class ImageOptions
        Public Property SvgImage As Svg.SvgImage
        Public Property SvgImageSize As Size
        Public Property Image As Image
        Public Property AllowGlyphSkinning As DefaultBoolean = DefaultBoolean.Default
        Public ReadOnly Property ImageUri As New DxImageUri
    End Class

    Public MustInherit Class BaseToolTipItem
        Public Property Text As String = ""
        Public ReadOnly Property ImageOptions As New ImageOptions
    End Class

    Public Class ToolTipItem
        Inherits BaseToolTipItem
    End Class

    Public Class ToolTipTitleItem
        Inherits BaseToolTipItem
    End Class

    Public Class ToolTipSeparatorItem
        Inherits BaseToolTipItem
    End Class

    ''' <summary>Ayuda emergente de varias líneas; Texto las une para un ToolTip normal.</summary>
    Public Class SuperToolTip
        Public ReadOnly Property Items As New List(Of BaseToolTipItem)

        Friend Function Texto() As String
            Return String.Join(vbCrLf, Items.Where(Function(i) Trim(i.Text) <> "").Select(Function(i) Trim(i.Text)))
        End Function
    End Class

    ''' <summary>Lo que avisa cuando cambia algo que se ve (elementos de barra).</summary>
    Friend Interface IAvisador
        Event Cambiado As EventHandler
    End Interface

    ''' <summary>
    ''' Lista de botones, elementos, páginas o bandas: avisa (Cambiado) al añadir, al vaciarse y
    ''' cuando cambia uno de sus elementos que avisa.
    ''' </summary>
    Public Class ColeccionAvisada(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Friend Event Cambiado As EventHandler

        Public Sub AddRange(ByVal elementos As T())
            For Each elemento As T In elementos
                Add(elemento)
            Next
        End Sub

        Private Sub Avisar()
            RaiseEvent Cambiado(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            Dim avisador As IAvisador = TryCast(item, IAvisador)
            If avisador IsNot Nothing Then AddHandler avisador.Cambiado, Sub(s, e) Avisar()
            Avisar()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Avisar()
        End Sub
    End Class

    ''' <summary>
    ''' Una acción que rehace lo que muestra un control, una sola vez cuando el bucle de mensajes
    ''' quede libre (o al crearse su ventana) por muchos cambios que se pidan antes.
    ''' </summary>
    Friend Class RefrescoAplazado
        Private ReadOnly ctl As Control
        Private ReadOnly accion As Action
        Private bPendiente As Boolean

        Public Sub New(ByVal ctl As Control, ByVal accion As Action)
            Me.ctl = ctl
            Me.accion = accion
            AddHandler ctl.HandleCreated, Sub(s, e) If bPendiente Then ctl.BeginInvoke(New MethodInvoker(AddressOf Ejecutar))
        End Sub

        Public ReadOnly Property Pendiente As Boolean
            Get
                Return bPendiente
            End Get
        End Property

        Public Sub Programar()
            If bPendiente OrElse ctl.IsDisposed Then Return
            bPendiente = True
            If ctl.IsHandleCreated Then ctl.BeginInvoke(New MethodInvoker(AddressOf Ejecutar))
        End Sub

        Private Sub Ejecutar()
            If Not bPendiente Then Return
            bPendiente = False
            If Not ctl.IsDisposed Then accion()
        End Sub
    End Class

End Namespace

Namespace Utils.Svg

    ''' <summary>Imagen vectorial de los diseñadores (llega de los recursos, normalmente Nothing); no se dibuja.</summary>
    <Serializable>
    Public Class SvgImage
    End Class

End Namespace

Namespace Utils.Drawing

    ''' <summary>Acceso al Graphics de un dibujo personalizado.</summary>
    Public Class GraphicsCache
        Public ReadOnly Property Graphics As Graphics

        Public Sub New(ByVal g As Graphics)
            Graphics = g
        End Sub

        Public Function GetGradientBrush(ByVal rect As Rectangle, ByVal color1 As Color, ByVal color2 As Color, ByVal modo As System.Drawing.Drawing2D.LinearGradientMode) As Brush
            If rect.Width <= 0 OrElse rect.Height <= 0 Then Return New SolidBrush(color1)
            Return New System.Drawing.Drawing2D.LinearGradientBrush(rect, color1, color2, modo)
        End Function
    End Class

    Public Class ObjectInfoArgs
        Public Property Bounds As Rectangle
    End Class

    Public Class ObjectPainter
        Public Overridable Sub DrawObject(ByVal info As ObjectInfoArgs)
        End Sub

        Public Shared Sub DrawObject(ByVal cache As GraphicsCache, ByVal painter As ObjectPainter, ByVal info As ObjectInfoArgs)
            If painter IsNot Nothing AndAlso info IsNot Nothing Then painter.DrawObject(info)
        End Sub
    End Class

    ''' <summary>Elemento interior de una cabecera (icono de orden, filtro...).</summary>
    Public Class DrawElementInfo
        Public Property Visible As Boolean = True
        Public Property ElementPainter As ObjectPainter
        Public Property ElementInfo As ObjectInfoArgs
    End Class

End Namespace

Namespace XtraSplashScreen

    Public Interface IOverlaySplashScreenHandle
    End Interface

End Namespace

Namespace Data

    Public Enum UnboundColumnType
        Bound
        [Integer]
        [Decimal]
        DateTime
        [String]
        [Boolean]
        [Object]
    End Enum

End Namespace
