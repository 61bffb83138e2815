''' <summary>
''' Kinds of assistance document, numbered implicitly from zero with DocAssNone first.
''' </summary>
Public Enum enumDocAssistencias
    DocAssNone
    DocAssFactura
    DocAssEntrada
    DocAssCredito
    DocAssSaida
    DocAssDebito
    DocAssTransporte
End Enum
