Namespace Classes

''' <summary>
''' These are the items of clsServicos.TipoVolumesExtras; both strings start empty on a new
''' instance.
''' </summary>
<Serializable>
Public Class TipoVolumeExtra
    Public Property TipoVolume As String = ""
    Public Property TipoVolumeNome As String = ""
End Class

End Namespace
