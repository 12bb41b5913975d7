''' <summary>
''' Describes the contract a dynamic promotion script works through: read-only views of the
''' customer, branch, movement, operation, the fiscal document being sent and the line items, plus
''' stage hooks and helpers for discounts, SQL queries, named parameters, validation messages and
''' tracing. Items come in several views: plain Itens, grouped Itens_Agrupados, the discountable
''' Itens_Aplicaveis and the single Item_Na_Troca. Retornar_Lista_SQL yields each row as a
''' name-to-value dictionary, while Retornar_Item_SQL yields one Object. Trace is overloaded so each
''' common value type has its own entry point.
''' </summary>
Public Interface IMecanica_Promocao_Dinamica_Base

    ReadOnly Property Cliente As IMecanica_Promocao_Dinamica_Cliente
    ReadOnly Property Filial As IMecanica_Promocao_Dinamica_Filial
    ReadOnly Property Itens As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens)
    ReadOnly Property Itens_Agrupados As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Agrupados)
    ReadOnly Property Item_Na_Troca As IMecanica_Promocao_Dinamica_Itens
    ReadOnly Property Itens_Aplicaveis As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Aplicaveis)
    ReadOnly Property Lista_Produtos_Condicionantes As IEnumerable(Of IMecanica_Promocao_Dinamica_Produtos_Condicionantes)
    ReadOnly Property Movimento As IMecanica_Promocao_Dinamica_Movimento
    ReadOnly Property Operacao As IMecanica_Promocao_Dinamica_Operacao
    ReadOnly Property Documento_Fiscal_Enviando As IMecanica_Promocao_Dinamica_Documento_Fiscal

    ''' <summary>
    ''' Mecanica_Promocao_Dinamica_Base_Proxy answers True here unless a subclass overrides it.
    ''' </summary>
    Function Aplicavel() As Boolean
    Sub Durante_Efetivacao()
    Sub Executar()
    Sub Validar()
    Sub Antes_Efetivar()
    Sub Antes_Enviar_Nota()
    Function Lista_Produtos(Nome As String) As IEnumerable(Of IMecanica_Promocao_Dinamica_Produtos)
    Function Aplicar_Desconto_Percentual_Geral(Itens_Para_Associar As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Aplicaveis), Desconto_Percentual As Decimal) As Decimal
    Function Aplicar_Desconto_Valor_Geral(Itens_Para_Associar As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Aplicaveis), Desconto_Valor As Decimal) As Decimal

    Sub Validar_Parametro(Parametro As String, Mensagem As String)
    Sub Validar_Efetivacao(Mensagem As String)
    Sub Validar_Durante_Efetivacao(Mensagem As String)
    Sub Validar_Envio_Nota(Mensagem As String)

    Function Retornar_Lista_SQL(SQL As String, ParamArray Parametros() As Object) As List(Of IDictionary(Of String, Object))
    Function Retornar_Item_SQL(SQL As String, ParamArray Parametros() As Object) As Object

    Function Parametro_Texto(Nome As String) As String
    Function Parametro_Inteiro(Nome As String) As Integer
    Function Parametro_Decimal(Nome As String) As Decimal
    Function Parametro_Bool(Nome As String) As Boolean

    ''' <summary>
    ''' The proxy base class answers False unless a subclass overrides it.
    ''' </summary>
    Function Permitir_Troca() As Boolean

    Sub Exibir_Mensagem(Texto As String)

    Sub Trace(Valor As String)
    Sub Trace(Valor As Integer)
    Sub Trace(Valor As Decimal)
    Sub Trace(Valor As Boolean)
    Sub Trace(Valor As Date)
    Sub Trace(Valor As Double)
    Sub Trace(Valor As Object)

End Interface
