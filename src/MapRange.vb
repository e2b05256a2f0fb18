''' <summary>
''' Map area group drawn with 2-pixel border, alpha 160.
''' </summary>
Public Class MapRange : Inherits Seterra.MapAreaGroup

    Public Sub New()
        MyBase.New()
        Me.Border.Width = 2
        Alpha = 160
    End Sub

End Class
