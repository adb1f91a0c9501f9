Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl

#Region "Designer"

#End Region

End Class
