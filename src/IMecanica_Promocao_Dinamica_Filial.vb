''' <summary>
''' Branch of the movement, identified by Codigo, Nome and Ordem.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Filial
    ReadOnly Property Codigo As Integer
    ReadOnly Property Nome As String
    ReadOnly Property Ordem As Integer
End Interface
