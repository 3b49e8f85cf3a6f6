Namespace Classes

''' <summary>
''' The values start at 1, so an unset variable, which holds 0, matches neither member.
''' </summary>
Public Enum RecolhaTipos
    Inicial = 1
    Recorrente = 2
End Enum

End Namespace
