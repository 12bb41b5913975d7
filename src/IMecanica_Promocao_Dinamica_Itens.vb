''' <summary>
''' One line item of the movement: product codes and classification, color and size, quantity, unit
''' and total prices with and without discount, the discount ceiling, lots, serials and its
''' groupings. Numero_Linha_Pai is nullable, so a line with no parent line reads as Nothing. Ordem
''' and Ordem_Prod_Serv are the only members with a setter, so they can be rewritten while
''' everything else stays read-only through this interface.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Itens
    ReadOnly Property Codigo_Classe As Integer?
    ReadOnly Property Codigo_Completo As String
    ReadOnly Property Codigo_Cor As String
    ReadOnly Property Codigo_Edicao As Integer
    ReadOnly Property Codigo_Familia As Integer?
    ReadOnly Property Codigo_Grupo As Integer?
    ReadOnly Property Codigo_Pesquisa_1 As Integer?
    ReadOnly Property Codigo_Pesquisa_2 As Integer?
    ReadOnly Property Codigo_Pesquisa_3 As Integer?
    ReadOnly Property Codigo_Subclasse As Integer?
    ReadOnly Property Codigo_Tamanho As String
    ReadOnly Property Complemento As String
    ReadOnly Property Complemento_Extra As String
    ReadOnly Property Itens_Agrupados As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Agrupados)
    ReadOnly Property Lotes As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Lote)
    ReadOnly Property Nome_Completo As String
    ReadOnly Property Numero_Linha As Integer
    ReadOnly Property Numero_Linha_Pai As Integer?
    Property Ordem As Integer
    Property Ordem_Prod_Serv As Integer
    ReadOnly Property Preco_Final As Decimal
    ReadOnly Property Preco_Total_Com_Desconto As Decimal
    ReadOnly Property Preco_Total_Sem_Desconto As Decimal
    ReadOnly Property Preco_Unitario As Decimal
    ReadOnly Property Quantidade As Decimal
    ReadOnly Property Desconto_Maximo As Decimal
    ReadOnly Property Limita_Desconto As Boolean
    ReadOnly Property Reservado_Loja As Boolean?
    ReadOnly Property Series As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Serie)
    ReadOnly Property Tipo As String
End Interface
