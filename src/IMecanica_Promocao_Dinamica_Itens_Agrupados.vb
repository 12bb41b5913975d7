''' <summary>
''' A main Item with its grouped items, enumerable as items and also exposed as the Agrupados array.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Itens_Agrupados
    Inherits IEnumerable(Of IMecanica_Promocao_Dinamica_Itens)

    ReadOnly Property Agrupados As IMecanica_Promocao_Dinamica_Itens()
    ReadOnly Property Item As IMecanica_Promocao_Dinamica_Itens

End Interface
