' Contract for a step run on one imported product: Produto_Importado gives its fields as
' name-to-object pairs, Linha_Arquivo the file line as name-to-string pairs, alongside Executar
' and Trace overloads.
Namespace Global.S9_Scripts_Dinamicos.Pos_Processamento_Importacao_Prod_Serv

Public Interface IPos_Processamento_Base

    ReadOnly Property Produto_Importado As IDictionary(Of String, Object)
    ReadOnly Property Linha_Arquivo As IDictionary(Of String, String)

    Sub Executar()

    Sub Trace(Valor As String)
    Sub Trace(Valor As Integer)
    Sub Trace(Valor As Decimal)
    Sub Trace(Valor As Boolean)
    Sub Trace(Valor As Date)
    Sub Trace(Valor As Double)
    Sub Trace(Valor As Object)

End Interface

End Namespace
