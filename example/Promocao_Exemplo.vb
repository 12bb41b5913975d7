''' <summary>
''' Sample promotion script, written as a user of the library writes one: the percentage of the
''' parameter Percentual off the products of the list named by Lista, for items bought in at least
''' Quantidade_Minima units.
''' </summary>
Public Class Promocao_Exemplo
    Inherits Mecanica_Promocao_Dinamica_Base_Proxy

    Public Overrides Sub Validar()
        Validar_Parametro("Percentual", "Informe o percentual da promoção.")
    End Sub

    Public Overrides Sub Executar()
        Dim Produtos = Lista_Produtos(Parametro_Texto("Lista")).Select(Function(Produto) Produto.Ordem_Prod_Serv).ToList()
        Dim Itens = Itens_Aplicaveis.Where(Function(Item) Produtos.Contains(Item.Ordem_Prod_Serv) AndAlso Item.Quantidade >= Parametro_Inteiro("Quantidade_Minima")).ToList()
        Trace(Itens.Count)
        Dim Desconto = Aplicar_Desconto_Percentual_Geral(Itens, Parametro_Decimal("Percentual"))
        Exibir_Mensagem("Desconto da promoção para " & Cliente.Nome & ": " & Desconto.ToString("0.00", CultureInfo.InvariantCulture))
    End Sub

    Public Overrides Sub Antes_Efetivar()
        Dim Minimo = Retornar_Item_SQL("SELECT Valor_Minimo FROM Pedido_Minimo WHERE Filial = ?1 AND Operacao = ?2", Filial.Codigo, Operacao.Codigo)
        If Minimo IsNot Nothing AndAlso Itens.Sum(Function(Item) Item.Preco_Final) < CDec(Minimo) Then
            Validar_Efetivacao("Venda abaixo do valor mínimo da promoção.")
        End If
    End Sub

    Public Overrides Function Permitir_Troca() As Boolean
        Return Not Lista_Produtos(Parametro_Texto("Lista")).Any(Function(Produto) Produto.Ordem_Prod_Serv = Item_Na_Troca.Ordem_Prod_Serv)
    End Function
End Class
