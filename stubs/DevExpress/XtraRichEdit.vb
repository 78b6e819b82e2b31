' Stand-in for the DevExpress reporting suite's rich text editor (commercial, not served): a
' RichTextBox with the members the module uses (Text, RtfText, loading an HTML file as text,
' inserting RTF at a position).

Namespace XtraRichEdit

    Public Enum DocumentFormat
        Html
    End Enum

    Public Class RichEditControl
        Inherits RichTextBox

        Public ReadOnly Property Document As RichEditDocument

        Public Sub New()
            Document = New RichEditDocument(Me)
        End Sub

        Public Property RtfText As String
            Get
                Return Rtf
            End Get
            Set(ByVal value As String)
                Rtf = value
            End Set
        End Property

        ''' <summary>
        ''' Loads the file's text (HTML: tags dropped, line breaks kept). A missing file throws.
        ''' </summary>
        Public Sub LoadDocument(ByVal sRuta As String, ByVal nFormato As DocumentFormat)
            Dim sHtml As String = File.ReadAllText(sRuta)
            sHtml = Regex.Replace(sHtml, "<(head|style|script)[^>]*>.*?</\1>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            sHtml = Regex.Replace(sHtml, "\s*\n\s*", " ")
            sHtml = Regex.Replace(sHtml, "<br[^>]*>|</(p|div|tr|li|h\d)>", vbLf, RegexOptions.IgnoreCase)
            sHtml = Regex.Replace(sHtml, "<[^>]*>", "")
            Text = System.Net.WebUtility.HtmlDecode(sHtml).Trim()
        End Sub
    End Class

    Public Class RichEditDocument
        Private objEditor As RichEditControl

        Friend Sub New(ByVal objControl As RichEditControl)
            objEditor = objControl
        End Sub

        ''' <summary>The whole text: Range.End is the position after its last character.</summary>
        Public ReadOnly Property Range As RichEditRange
            Get
                Return New RichEditRange(New RichEditPosition(objEditor.TextLength))
            End Get
        End Property

        ''' <summary>
        ''' Inserts the RTF text at the position, as paragraphs of its own.
        ''' </summary>
        Public Sub InsertRtfText(ByVal objPosicion As RichEditPosition, ByVal sRtf As String)
            Dim nPosicion As Integer = objPosicion.nPosicion
            Using objTexto As New RichTextBox
                objTexto.Rtf = sRtf
                If objTexto.TextLength > 0 AndAlso nPosicion > 0 AndAlso objEditor.Text(nPosicion - 1) <> vbLf Then
                    objEditor.SelectionStart = nPosicion
                    objEditor.SelectionLength = 0
                    objEditor.SelectedText = vbLf
                    nPosicion += 1
                End If
            End Using
            objEditor.SelectionStart = nPosicion
            objEditor.SelectionLength = 0
            objEditor.SelectedRtf = sRtf
        End Sub
    End Class

    Public Class RichEditRange
        Public ReadOnly Property [End] As RichEditPosition

        Friend Sub New(ByVal objFin As RichEditPosition)
            [End] = objFin
        End Sub
    End Class

    Public Class RichEditPosition
        Friend nPosicion As Integer

        Friend Sub New(ByVal nValor As Integer)
            nPosicion = nValor
        End Sub
    End Class

End Namespace
