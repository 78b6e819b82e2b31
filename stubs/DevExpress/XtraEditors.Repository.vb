' Stand-in for the DevExpress WinForms suite (commercial, not served): the editors' settings
' (XtraEditors.Repository, XtraEditors.Controls, XtraEditors.Mask), only what the module and Funciones use.
' A RepositoryItem is the Properties object of an editor; the editor shows what it holds.

Namespace XtraEditors.Controls

    Public Enum ButtonPredefines
        Glyph
        Combo
        DropDown
        Clear
        Search
        Close
    End Enum

    Public Enum BorderStyles
        [Default]
        NoBorder
        Simple
        Flat
        HotFlat
        UltraFlat
        Style3D
    End Enum

    Public Enum TextEditStyles
        Standard
        DisableTextEditor
        HideTextEditor
    End Enum

    Public Enum CheckBoxStyle
        [Default]
        SvgToggle1
    End Enum

    Public Enum CheckStyles
        Standard
        Style14
    End Enum

    Public Enum PaintStyles
        [Default]
        Light
    End Enum

    Public Class EditorButtonImageOptions
        Inherits Utils.ImageOptions
    End Class

    ''' <summary>Botón de un editor (desplegar, borrar o de imagen con su ayuda).</summary>
    Public Class EditorButton
        Public Property Kind As ButtonPredefines = ButtonPredefines.Glyph
        Public Property Caption As String = ""
        Public Property Width As Integer = -1
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property IsLeft As Boolean
        Public Property ImageOptions As EditorButtonImageOptions = New EditorButtonImageOptions
        Public Property Shortcut As Utils.KeyShortcut
        Public Property ToolTip As String = ""
        Public Property Tag As Object
        Public Property SuperTip As Utils.SuperToolTip
        Public Property ToolTipAnchor As Utils.ToolTipAnchor

        Public Sub New()
        End Sub

        Public Sub New(ByVal kind As ButtonPredefines)
            Me.Kind = kind
        End Sub

        Public Sub New(ByVal kind As ButtonPredefines, ByVal caption As String, ByVal width As Integer, ByVal enabled As Boolean, ByVal visible As Boolean,
                       ByVal isLeft As Boolean, ByVal imageOptions As EditorButtonImageOptions, ByVal shortcut As Utils.KeyShortcut,
                       ByVal appearance As Utils.AppearanceObject, ByVal appearanceHovered As Utils.AppearanceObject,
                       ByVal appearancePressed As Utils.AppearanceObject, ByVal appearanceDisabled As Utils.AppearanceObject,
                       ByVal toolTip As String, ByVal tag As Object, ByVal superTip As Utils.SuperToolTip, ByVal toolTipAnchor As Utils.ToolTipAnchor)
            ' The four appearance arguments are dropped in this stub. DevExpress keeps them as the
            ' button's normal, hovered, pressed and disabled appearances.
            Me.Kind = kind
            Me.Caption = caption
            Me.Width = width
            Me.Enabled = enabled
            Me.Visible = visible
            Me.IsLeft = isLeft
            If imageOptions IsNot Nothing Then Me.ImageOptions = imageOptions
            Me.Shortcut = shortcut
            Me.ToolTip = toolTip
            Me.Tag = tag
            Me.SuperTip = superTip
            Me.ToolTipAnchor = toolTipAnchor
        End Sub

        ''' <summary>Texto de ayuda: el ToolTip o las líneas del SuperTip.</summary>
        Friend Function TextoAyuda() As String
            If ToolTip <> "" Then Return ToolTip
            If SuperTip IsNot Nothing Then Return SuperTip.Texto()
            Return ""
        End Function
    End Class

    Public Class ButtonPressedEventArgs
        Inherits EventArgs

        Public ReadOnly Property Button As EditorButton

        Public Sub New(ByVal button As EditorButton)
            Me.Button = button
        End Sub
    End Class

    Public Delegate Sub ButtonPressedEventHandler(ByVal sender As Object, ByVal e As ButtonPressedEventArgs)

End Namespace

Namespace XtraEditors.Mask

    Public Enum MaskType
        None
        Numeric
        DateTime
        RegEx
        Simple
    End Enum

    Public Class MaskProperties
        Public Property MaskType As MaskType = MaskType.None
        Public Property EditMask As String = ""
        Public Property UseMaskAsDisplayFormat As Boolean
    End Class

End Namespace

Namespace XtraEditors.Repository

    Public Enum ShowDefaultButtonsMode
        [Default]
        AutoChangeSearchToClear
        AutoShowClear
        Always
    End Enum

    Public Class ClearButton
        Inherits XtraEditors.Controls.EditorButton

        Public Sub New()
            MyBase.New(XtraEditors.Controls.ButtonPredefines.Clear)
        End Sub
    End Class

    Public Class AdvancedModeOptions
        Public Property Label As String = ""
    End Class

    ''' <summary>Ajustes comunes de un editor; avisa a su editor de los que cambian lo que se ve.</summary>
    Public Class RepositoryItem
        Implements System.ComponentModel.ISupportInitialize

        Public Property Name As String = ""
        Public Property AutoHeight As Boolean = True
        Public Property BorderStyle As XtraEditors.Controls.BorderStyles
        Public Property AccessibleName As String = ""
        Public Property NullText As String = ""
        Public Property NullValuePrompt As String = ""
        Public ReadOnly Property Buttons As New Utils.ColeccionAvisada(Of XtraEditors.Controls.EditorButton)
        Public ReadOnly Property AdvancedModeOptions As New AdvancedModeOptions
        Public ReadOnly Property Appearance As New Utils.AppearanceObject
        Public ReadOnly Property EditFormat As New Utils.FormatInfo
        Public ReadOnly Property DisplayFormat As New Utils.FormatInfo
        Public Property UseAdvancedMode As Utils.DefaultBoolean = Utils.DefaultBoolean.Default

        ''' <summary>
        ''' In this stub only RepositoryItemCheckEdit.Caption and
        ''' RepositoryItemSearchLookUpEdit.DataSource raise Cambiado, so setting a mask, NullText or
        ''' a button has no visible effect once the editor exists. In DevExpress, changing most
        ''' properties of a repository item refreshes the editors that use it.
        ''' </summary>
        Friend Event Cambiado As EventHandler

        Friend Sub AvisarCambio()
            RaiseEvent Cambiado(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem

        Public ReadOnly Property Mask As New XtraEditors.Mask.MaskProperties
    End Class

    Public Class RepositoryItemMemoEdit
        Inherits RepositoryItemTextEdit
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemTextEdit

        Public ReadOnly Property CalendarTimeProperties As New RepositoryItem
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemTextEdit

        Public ReadOnly Property Items As New Utils.ColeccionAvisada(Of Object)
        Public Property ImmediatePopup As Boolean
        Public Property Sorted As Boolean
        Public Property TextEditStyle As XtraEditors.Controls.TextEditStyles = XtraEditors.Controls.TextEditStyles.Standard
    End Class

    Public Class CheckBoxOptions
        Public Property Style As XtraEditors.Controls.CheckBoxStyle
        Public Property SvgColorChecked As Color = Color.Empty
        Public Property SvgColorUnchecked As Color = Color.Empty
        Public Property SvgImageSize As Size
    End Class

    ''' <summary>Casilla: de un CheckEdit o de una columna de rejilla (ColumnEdit).</summary>
    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem

        Private msTitulo As String = ""

        Public ReadOnly Property CheckBoxOptions As New CheckBoxOptions

        Public Property Caption As String
            Get
                Return msTitulo
            End Get
            Set(value As String)
                msTitulo = If(value, "")
                AvisarCambio()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Desplegable de búsqueda: filas de DataSource en las columnas de PopupView (View es la misma
    ''' vista); EditValue es ValueMember de la fila elegida y el texto su DisplayMember.
    ''' </summary>
    Public Class RepositoryItemSearchLookUpEdit
        Inherits RepositoryItemTextEdit

        Private mOrigen As Object
        Private mVista As XtraGrid.Views.Grid.GridView

        Public Property DisplayMember As String = ""
        Public Property ValueMember As String = ""
        Public Property PopupFormSize As Size

        Public Property DataSource As Object
            Get
                Return mOrigen
            End Get
            Set(value As Object)
                mOrigen = value
                If mVista IsNot Nothing Then mVista.EstablecerOrigen(value)
                AvisarCambio()
            End Set
        End Property

        Public Property PopupView As XtraGrid.Views.Grid.GridView
            Get
                If mVista Is Nothing Then Me.PopupView = New XtraGrid.Views.Grid.GridView
                Return mVista
            End Get
            Set(value As XtraGrid.Views.Grid.GridView)
                mVista = value
                If mVista IsNot Nothing AndAlso mOrigen IsNot Nothing Then mVista.EstablecerOrigen(mOrigen)
            End Set
        End Property

        Public Property View As XtraGrid.Views.Grid.GridView
            Get
                Return PopupView
            End Get
            Set(value As XtraGrid.Views.Grid.GridView)
                PopupView = value
            End Set
        End Property

        ''' <summary>Texto de DisplayMember de la fila cuyo ValueMember es oValor (o el propio valor).</summary>
        Friend Function TextoDe(ByVal oValor As Object) As String
            If oValor Is Nothing OrElse IsDBNull(oValor) Then Return ""
            Dim tabla As DataTable = XtraGrid.GridControl.TablaDe(mOrigen)
            If tabla IsNot Nothing AndAlso tabla.Columns.Contains(ValueMember) AndAlso tabla.Columns.Contains(DisplayMember) Then
                For Each fila As DataRow In tabla.Rows
                    If fila.RowState <> DataRowState.Deleted AndAlso Object.Equals(fila(ValueMember), oValor) Then Return Convert.ToString(fila(DisplayMember))
                Next
            End If
            Return Convert.ToString(oValor)
        End Function
    End Class

    Public Class RepositoryItemSearchControl
        Inherits RepositoryItemTextEdit

        Public Property Client As Object
        Public Property FindDelay As Integer = 1000
        Public Property ShowDefaultButtonsMode As ShowDefaultButtonsMode
        Public Property ShowSearchButton As Boolean = True
    End Class

End Namespace
