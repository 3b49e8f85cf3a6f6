Namespace Classes

''' <summary>
''' Pacotes holds clsCP_Pacotes, which are also Serializable, so a whole note with its packages can
''' be serialized.
''' </summary>
<Serializable>
Public Class clsCartas_Porte
    Public Property ID As String = ""
    Public Property Total_Pacotes As Integer
    Public Property De As String = ""
    Public Property NomeRemetente As String = ""
    Public Property TelefoneRemetente As String = ""
    Public Property Morada1Remetente As String = ""
    Public Property Morada2Remetente As String = ""
    Public Property PaisRemetente As String = ""
    Public Property CodigoPostalRemetente As String = ""
    Public Property CidadeRemetente As String = ""
    Public Property EmailRemetente As String = ""
    Public Property USA_EstadoRemetente As String = ""
    Public Property Para As String = ""
    Public Property NomeDestinatario As String = ""
    Public Property TelefoneDestinatario As String = ""
    Public Property Morada1Destinatario As String = ""
    Public Property Morada2Destinatario As String = ""
    Public Property PaisDestinatario As String = ""
    Public Property CodigoPostalDestinatario As String = ""
    Public Property CidadeDestinatario As String = ""
    Public Property EmailDestinatario As String = ""
    Public Property USA_EstadoDestinatario As String = ""
    Public Property Servico As String = ""
    Public Property Tipo_Destinatario As String = ""
    Public Property Contra_Reembolso As Boolean
    Public Property Valor As Decimal
    Public Property ReferenciaCliente As String = ""
    ''' <summary>
    ''' Data is a plain Date, so it defaults to Date.MinValue. Historico selects notes by it, as the
    ''' tests show by moving it in SQL.
    ''' </summary>
    Public Property Data As Date
    ''' <summary>
    ''' The tests read Aberta after Inserir, Anulada after AnularCPCliente and Fechada after
    ''' Fechar_Dia; a Duplicar copy has an empty string.
    ''' </summary>
    Public Property Estado As String = ""
    Public Property Empresa_Externa As String = ""
    Public Property Num_Carta_Porte_Ext As String = ""
    Public Property Servico_Ext As String = ""
    ''' <summary>
    ''' Inserir sets Carta_Porte together with Serie and Validacao. The pages show the code as
    ''' Validacao-Serie-Carta_Porte, for example 12-2026-5.
    ''' </summary>
    Public Property Carta_Porte As Integer
    Public Property Serie As String = ""
    Public Property Validacao As String = ""
    Public Property Tipo_Pacote As String = ""
    Public Property Pedido_Documento_Observacoes As String = ""
    Public Property Pedido_Documento As Boolean
    Public Property Seguro As Boolean
    Public Property Valor_Mercadoria As Decimal
    Public Property Forma_Irregular As Boolean
    Public Property Recolha_Entrega As Boolean
    Public Property Recolha_Pacotes As Short
    Public Property EntregaSabado As Boolean
    Public Property ContaTerceiros As String = ""
    Public Property PagamentoDespesasAlfandegariasConta As String = ""
    Public Property PagamentoPortes As Integer
    Public Property PagamentoDespesasAlfandegarias As Integer
    ''' <summary>
    ''' These dates are nullable: Nothing means that no date was given, unlike Data.
    ''' </summary>
    Public Property DataEntregaInicial As Date?
    Public Property DataEntregaFinal As Date?
    Public Property CartaPorteRecolha As Boolean
    Public Property Data_Recolha As Date?
    Public Property DataRecolhaFinal As Date?
    Public Property DataRecolhaInicial2 As Date?
    Public Property DataRecolhaFinal2 As Date?
    Public Property CobrancaDinheiro As Boolean
    Public Property CodigoAT As String = ""
    ''' <summary>
    ''' Pacotes starts as an empty list, so callers can Add to it at once. The tests add one
    ''' clsCP_Pacotes per package before Inserir.
    ''' </summary>
    Public Property Pacotes As New List(Of clsCP_Pacotes)
    Public Property Relacao As Decimal
    Public Property Taxa_Combustivel As Decimal
    Public Property Utilizador As String = ""
    Public Property Cliente As String = ""
    Public Property paga_observacoes As String = ""
    Public Property Total_Kgs As Decimal
End Class

End Namespace
