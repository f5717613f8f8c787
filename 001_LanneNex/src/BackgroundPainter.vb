''' <summary>
''' Paints a window's background picture.
''' </summary>
Public Class BackgroundPainter

    Public Sub SetActiveForm(ByVal form As Form, ByVal image As Image)
        form.BackgroundImage = image
    End Sub

End Class
