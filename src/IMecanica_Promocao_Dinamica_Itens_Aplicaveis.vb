''' <summary>
''' A line item a promotion may change: discount it by value or percentage, apply a total discount
''' together with other items, mark its use, or reduce its quantity. Aplicar_Desconto_Total takes
''' the other items either as a sequence or as separate arguments.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Itens_Aplicaveis
    Inherits IMecanica_Promocao_Dinamica_Itens

    Function Adicionar_Desconto_Valor(Valor As Decimal) As Decimal
    Function Aplicar_Desconto_Percentual(Percentual As Decimal) As Decimal
    Function Aplicar_Desconto_Total(Outros_Itens As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Aplicaveis)) As Decimal
    Function Aplicar_Desconto_Total(ParamArray Outros_Itens() As IMecanica_Promocao_Dinamica_Itens_Aplicaveis) As Decimal
    Function Aplicar_Desconto_Valor(Valor As Decimal) As Decimal
    Function Associar_Uso() As Boolean
    Function Reduzir_Quantidade_Para(Quantidade As Decimal) As Decimal

End Interface
