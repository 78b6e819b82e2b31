''' <summary>Editor de texto del ERP: un RichEditControl que ocupa todo el control.</summary>
Public Class ctlProcesadorTexto
    Inherits UserControl

    Public WithEvents RichEditControl1 As DevExpress.XtraRichEdit.RichEditControl

    Public Sub New()
        RichEditControl1 = New DevExpress.XtraRichEdit.RichEditControl
        RichEditControl1.Dock = DockStyle.Fill
        RichEditControl1.Name = "RichEditControl1"
        Controls.Add(RichEditControl1)
    End Sub

    ''' <summary>Texto del documento.</summary>
    <System.ComponentModel.Browsable(True)>
    Public Overrides Property Text As String
        Get
            Return RichEditControl1.Text
        End Get
        Set(value As String)
            RichEditControl1.Text = value
        End Set
    End Property
End Class
