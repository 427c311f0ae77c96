Partial Class FRMTareas
    Inherits System.Windows.Forms.Form

End Class
