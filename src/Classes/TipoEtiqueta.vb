Namespace Classes

''' <summary>
''' This is the only member. The tests pass it to bllCartas_Porte.Inserir and Alterar.
''' </summary>
Public Enum TipoEtiqueta
    EtiquetaOficialUPS = 1
End Enum

End Namespace
