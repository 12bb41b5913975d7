''' <summary>
''' One serial number recorded against an item.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Itens_Serie
    ReadOnly Property Serie As String
End Interface
