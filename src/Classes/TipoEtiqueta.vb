Namespace Classes

Public Enum TipoEtiqueta
    Normal = 0
    EtiquetaOficialUPS = 1
End Enum

End Namespace
