''' <summary>
''' Operation of the movement, with its Codigo, Nome and Tipo.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Operacao
    ReadOnly Property Codigo As Integer
    ReadOnly Property Nome As String
    ReadOnly Property Tipo As String
End Interface
