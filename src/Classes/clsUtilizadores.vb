Namespace Classes

''' <summary>
''' The sign-in and Application_AcquireRequestState keep this in Session("User"), and SiteMaster and
''' the pages read it from there.
''' </summary>
<Serializable>
Public Class clsUtilizadores
    Public Property Username As String = ""
    Public Property Nome As String = ""
    Public Property Contacto As String = ""
    Public Property Telefone As String = ""
    Public Property Morada As String = ""
    Public Property Codigo_Postal As String = ""
    Public Property Localidade As String = ""
    Public Property Email As String = ""
    Public Property Pais As String = ""
    ''' <summary>
    ''' Particular is nullable, so Nothing is kept apart from False as not set.
    ''' </summary>
    Public Property Particular As Boolean?
    Public Property NotificacaoSMS As Boolean
    Public Property NotificacaoEmail As Boolean
    Public Property NotificacaoTelefone As Boolean
    ''' <summary>
    ''' When True, SiteMaster redirects every page except the terms and profile pages to
    ''' atualizarficha.aspx, but only when no terms are pending.
    ''' </summary>
    Public Property AtualizarDados As Boolean
    Public Property HoraLimiteRecolha As Date
    Public Property PagamentoPortes As Integer
    Public Property PagamentoDespesasAlfandegarias As Integer
    Public Property ContasTerceiros As New List(Of ContaTerceiros)
    Public Property ContaTerceiros As String = ""
    Public Property PagamentoDespesasAlfandegariasConta As String = ""
    Public Property AgendamentoEntrega As Boolean
    Public Property AgendamentoRecolha As Boolean
    Public Property UPS_Conta As String = ""
End Class

End Namespace
