''' <summary>The quick-access bar of the main window.</summary>
Public Class ButtonBarBase
    Inherits Janus.Windows.ButtonBar.ButtonBar
End Class
