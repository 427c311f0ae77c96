Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generado código "
#End Region
End Class
