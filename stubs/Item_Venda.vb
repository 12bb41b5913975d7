' Stand-in for the host program: one line of the sale, as the JSON gives it, with the discount
' services that the host offers on each applicable item.

Public Class Item_Venda
    Implements IMecanica_Promocao_Dinamica_Itens_Aplicaveis

    Public Property Codigo_Classe As Integer? Implements IMecanica_Promocao_Dinamica_Itens.Codigo_Classe
    Public Property Codigo_Completo As String Implements IMecanica_Promocao_Dinamica_Itens.Codigo_Completo
    Public Property Codigo_Cor As String Implements IMecanica_Promocao_Dinamica_Itens.Codigo_Cor
    Public Property Codigo_Edicao As Integer Implements IMecanica_Promocao_Dinamica_Itens.Codigo_Edicao
    Public Property Codigo_Familia As Integer? Implements IMecanica_Promocao_Dinamica_Itens.Codigo_Familia
    Public Property Codigo_Grupo As Integer? Implements IMecanica_Promocao_Dinamica_Itens.Codigo_Grupo
    Public Property Codigo_Pesquisa_1 As Integer? Implements IMecanica_Promocao_Dinamica_Itens.Codigo_Pesquisa_1
    Public Property Codigo_Pesquisa_2 As Integer? Implements IMecanica_Promocao_Dinamica_Itens.Codigo_Pesquisa_2
    Public Property Codigo_Pesquisa_3 As Integer? Implements IMecanica_Promocao_Dinamica_Itens.Codigo_Pesquisa_3
    Public Property Codigo_Subclasse As Integer? Implements IMecanica_Promocao_Dinamica_Itens.Codigo_Subclasse
    Public Property Codigo_Tamanho As String Implements IMecanica_Promocao_Dinamica_Itens.Codigo_Tamanho
    Public Property Complemento As String Implements IMecanica_Promocao_Dinamica_Itens.Complemento
    Public Property Complemento_Extra As String Implements IMecanica_Promocao_Dinamica_Itens.Complemento_Extra
    Public Property Itens_Agrupados As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Agrupados) Implements IMecanica_Promocao_Dinamica_Itens.Itens_Agrupados
    Public Property Lotes As New List(Of Item_Lote)
    Public Property Nome_Completo As String Implements IMecanica_Promocao_Dinamica_Itens.Nome_Completo
    Public Property Numero_Linha As Integer Implements IMecanica_Promocao_Dinamica_Itens.Numero_Linha
    Public Property Numero_Linha_Pai As Integer? Implements IMecanica_Promocao_Dinamica_Itens.Numero_Linha_Pai
    Public Property Ordem As Integer Implements IMecanica_Promocao_Dinamica_Itens.Ordem
    Public Property Ordem_Prod_Serv As Integer Implements IMecanica_Promocao_Dinamica_Itens.Ordem_Prod_Serv
    Public Property Preco_Unitario As Decimal Implements IMecanica_Promocao_Dinamica_Itens.Preco_Unitario
    Public Property Quantidade As Decimal Implements IMecanica_Promocao_Dinamica_Itens.Quantidade
    Public Property Desconto_Maximo As Decimal Implements IMecanica_Promocao_Dinamica_Itens.Desconto_Maximo
    Public Property Limita_Desconto As Boolean Implements IMecanica_Promocao_Dinamica_Itens.Limita_Desconto
    Public Property Reservado_Loja As Boolean? Implements IMecanica_Promocao_Dinamica_Itens.Reservado_Loja
    Public Property Series As New List(Of Item_Serie)
    Public Property Tipo As String Implements IMecanica_Promocao_Dinamica_Itens.Tipo
    Public Property Desconto As Decimal
    Public Property Usado As Boolean

    Private ReadOnly Property Lotes_Item As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Lote) Implements IMecanica_Promocao_Dinamica_Itens.Lotes
        Get
            Return Lotes
        End Get
    End Property

    Private ReadOnly Property Series_Item As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Serie) Implements IMecanica_Promocao_Dinamica_Itens.Series
        Get
            Return Series
        End Get
    End Property

    Public ReadOnly Property Preco_Total_Sem_Desconto As Decimal Implements IMecanica_Promocao_Dinamica_Itens.Preco_Total_Sem_Desconto
        Get
            Return Preco_Unitario * Quantidade
        End Get
    End Property

    Public ReadOnly Property Preco_Total_Com_Desconto As Decimal Implements IMecanica_Promocao_Dinamica_Itens.Preco_Total_Com_Desconto
        Get
            Return Preco_Total_Sem_Desconto - Desconto
        End Get
    End Property

    Public ReadOnly Property Preco_Final As Decimal Implements IMecanica_Promocao_Dinamica_Itens.Preco_Final
        Get
            Return Preco_Total_Com_Desconto
        End Get
    End Property

    Public Function Aplicar_Desconto_Percentual(Percentual As Decimal) As Decimal Implements IMecanica_Promocao_Dinamica_Itens_Aplicaveis.Aplicar_Desconto_Percentual
        Return Aplicar_Desconto_Valor(Math.Round(Preco_Total_Sem_Desconto * Percentual / 100, 2))
    End Function

    Public Function Aplicar_Desconto_Valor(Valor As Decimal) As Decimal Implements IMecanica_Promocao_Dinamica_Itens_Aplicaveis.Aplicar_Desconto_Valor
        Desconto = Valor
        Return Desconto
    End Function

    Public Function Adicionar_Desconto_Valor(Valor As Decimal) As Decimal Implements IMecanica_Promocao_Dinamica_Itens_Aplicaveis.Adicionar_Desconto_Valor
        Return Aplicar_Desconto_Valor(Desconto + Valor)
    End Function

    Public Function Aplicar_Desconto_Total(Outros_Itens As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Aplicaveis)) As Decimal Implements IMecanica_Promocao_Dinamica_Itens_Aplicaveis.Aplicar_Desconto_Total
        Return Aplicar_Desconto_Valor(Preco_Total_Sem_Desconto)
    End Function

    Public Function Aplicar_Desconto_Total(ParamArray Outros_Itens() As IMecanica_Promocao_Dinamica_Itens_Aplicaveis) As Decimal Implements IMecanica_Promocao_Dinamica_Itens_Aplicaveis.Aplicar_Desconto_Total
        Return Aplicar_Desconto_Total(CType(Outros_Itens, IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Aplicaveis)))
    End Function

    Public Function Associar_Uso() As Boolean Implements IMecanica_Promocao_Dinamica_Itens_Aplicaveis.Associar_Uso
        If Usado Then Return False
        Usado = True
        Return True
    End Function

    Public Function Reduzir_Quantidade_Para(Quantidade As Decimal) As Decimal Implements IMecanica_Promocao_Dinamica_Itens_Aplicaveis.Reduzir_Quantidade_Para
        Me.Quantidade = Math.Min(Me.Quantidade, Quantidade)
        Return Me.Quantidade
    End Function
End Class
