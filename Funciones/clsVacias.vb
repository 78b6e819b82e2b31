' Clases del ERP que el módulo de informes crea pero de las que no usa ningún miembro.

Public Class clsSuite
End Class

Public Class clsControlCambios
End Class

Public Class clsSlueGrid
End Class

Public Class clsBloqueosvr
End Class
