Partial Public Class ӓ
    Inherits System.Windows.Forms.Form
End Class
