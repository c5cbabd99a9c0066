Imports Sprites2
Imports Resources

Namespace Backgrounds
Public Class BackgroundSprite
    Inherits ControlSprite

    ''' <summary>
    ''' Sets only the background image on top of the base setup.
    ''' </summary>
    Public Sub New(ByVal c As Control)
        MyBase.New(c)
        c.BackgroundImage = GameResources.GetPaulineImage()
    End Sub

End Class
End Namespace
