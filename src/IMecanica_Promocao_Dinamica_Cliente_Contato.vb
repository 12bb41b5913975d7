''' <summary>
''' One customer contact with name, e-mail and e-mail type, plus a nullable birthday.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Cliente_Contato
    ReadOnly Property Data_Aniversario As Date?
    ReadOnly Property Email As String
    ReadOnly Property Nome As String
    ReadOnly Property Tipo_Email As String
End Interface
