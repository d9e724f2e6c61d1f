''' <summary>
''' Implements ICoreServiceEvents with an empty placeholder handler, so that callback does nothing.
''' </summary>
Public Class CoreCallbackHandler
    Implements ICoreServiceEvents


    Public Sub placeholder() Implements ICoreServiceEvents.placeholder

    End Sub
End Class
