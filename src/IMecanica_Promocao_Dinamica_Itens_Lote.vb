''' <summary>
''' Lot data for an item: lot code, nullable manufacturing and expiry dates, and a nullable quantity
''' used.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Itens_Lote
    ReadOnly Property Data_Fabricacao As Date?
    ReadOnly Property Data_Validade As Date?
    ReadOnly Property Lote As String
    ReadOnly Property Quantidade_Utilizada As Decimal?
End Interface
