Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Sub crayons_4()
    End Sub

    Sub Leggo_5()
    End Sub
End Class
