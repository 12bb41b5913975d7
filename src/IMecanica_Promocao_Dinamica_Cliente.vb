''' <summary>
''' Read-only view of the customer on the movement: identity, address, age, contacts and a
''' Cliente_Balcao flag; Data_Aniversario is nullable, so a missing birthday reads as Nothing.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Cliente
    ReadOnly Property Bairro As String
    ReadOnly Property Cidade As String
    ReadOnly Property Codigo As Long
    ReadOnly Property Contatos As IEnumerable(Of IMecanica_Promocao_Dinamica_Cliente_Contato)
    ReadOnly Property Data_Aniversario As Date?
    ReadOnly Property Estado As String
    ReadOnly Property Idade As Integer
    ReadOnly Property Nome As String
    ReadOnly Property Numero As String
    ReadOnly Property Ordem As Integer
    ReadOnly Property Cliente_Balcao As Boolean
End Interface
