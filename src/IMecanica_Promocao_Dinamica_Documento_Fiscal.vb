''' <summary>
''' Fiscal document being sent, exposing only its Modelo as text.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Documento_Fiscal
    ReadOnly Property Modelo As String
End Interface
