Option Strict On
Option Explicit On


Partial Public Class DataBindingDemoVB
    Inherits System.Windows.Window
    
    Public Sub DetachContent()
        RemoveLogicalChild(Content)
    End Sub
    
End Class
