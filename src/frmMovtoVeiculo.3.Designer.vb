Partial Class frmMovtoVeiculo
    Inherits System.Windows.Forms.Form

End Class
