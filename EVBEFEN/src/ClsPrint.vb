''' <summary>
''' Holds no state or behaviour; only an empty constructor.
''' </summary>
Public Class ClsPrint

  Public Sub New()


  End Sub

    
End Class
