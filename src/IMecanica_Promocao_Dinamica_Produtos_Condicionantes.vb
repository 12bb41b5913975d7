''' <summary>
''' Product entry from Lista_Produtos_Condicionantes, identified only by Ordem_Prod_Serv.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Produtos_Condicionantes

    ReadOnly Property Ordem_Prod_Serv As Integer

End Interface
