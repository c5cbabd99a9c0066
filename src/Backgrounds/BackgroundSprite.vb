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

    ''' <summary>
    ''' One step by the sprite's velocity, then a redraw.
    ''' </summary>
    Public Sub Advance()
        Move(0, 1)
        Tick()
    End Sub

End Class
End Namespace
