Imports Classes
Imports DAL

Namespace BLL

Public Class bllTipos_Pacote

    Public Shared Function Lista() As List(Of clsTipos_Pacote)
        Throw New NotImplementedException()
    End Function

End Class

End Namespace
