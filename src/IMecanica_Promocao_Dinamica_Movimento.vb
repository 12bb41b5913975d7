''' <summary>
''' Header of the current movement: its Ordem, Sequencia and operation type, the customer, branch
''' and operation Ordem values it points to, and its summed final and undiscounted prices.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Movimento
    ReadOnly Property Ordem As Integer
    ReadOnly Property Ordem_Cli_For As Integer
    ReadOnly Property Ordem_Filial As Integer
    ReadOnly Property Ordem_Operacao As Integer
    ReadOnly Property Preco_Final_Somado As Decimal
    ReadOnly Property Preco_Total_Sem_Desconto_Somado As Decimal
    ReadOnly Property Sequencia As Integer
    ReadOnly Property Tipo_Operacao As String

End Interface
