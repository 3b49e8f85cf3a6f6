Namespace Classes

''' <summary>
''' Values repeat: SoENCOMENDA, Medio and Em_Fita_Contínua_90mm all equal 1.
''' </summary>
Public Enum FormatoEtiqueta
    SoENCOMENDA = 1
    GrandeGT = 2
    Medio = 1
    Mini = 2
    Em_Fita_Contínua_90mm = 1
    Em_Folha_A4_3_3_graudeAdesivo_70mmx33_8mm = 2
End Enum

End Namespace
