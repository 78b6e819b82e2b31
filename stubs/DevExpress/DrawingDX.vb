' Stand-in for the DevExpress reporting suite (commercial, not served): the drawing values a report
' designer sets (font, margins, paper). A plain report engine only keeps them; the margins and the
' page size are used to lay out its pages.

Namespace Drawing

    Public Class DXFont
        Public ReadOnly Property Name As String
        Public ReadOnly Property Size As Single

        Public Sub New(ByVal sNombre As String, ByVal nTamaño As Single)
            Name = sNombre
            Size = nTamaño
        End Sub
    End Class

    ''' <summary>
    ''' Margins in hundredths of an inch, in the order left, right, top, bottom.
    ''' </summary>
    Public Class DXMargins
        Public Property Left As Single
        Public Property Right As Single
        Public Property Top As Single
        Public Property Bottom As Single

        Public Sub New(ByVal nIzquierdo As Single, ByVal nDerecho As Single, ByVal nSuperior As Single, ByVal nInferior As Single)
            Left = nIzquierdo
            Right = nDerecho
            Top = nSuperior
            Bottom = nInferior
        End Sub
    End Class

End Namespace

Namespace Drawing.Printing

    Public Enum DXPaperKind
        A4
    End Enum

End Namespace
