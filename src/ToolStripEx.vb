''' <summary>
''' Barra de ferramentas das telas do programa.
''' </summary>
Public Class ToolStripEx
    Inherits ToolStrip

    Public Sub New()
        MyBase.New()
    End Sub
End Class
