' Sets up Windows Forms styling, then runs the game form's message loop until that form closes.
Namespace Startup
Module Program
    <STAThread()> _
    Sub Main()
        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)
        System.Windows.Forms.Application.Run(New Game.GameForm)
    End Sub
End Module
End Namespace
