''' <summary>
''' Product entry returned by Lista_Produtos, identified only by Ordem_Prod_Serv.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Produtos
    ReadOnly Property Ordem_Prod_Serv As Integer
End Interface
