''' <summary>
''' Adapter base for promotion scripts: a subclass writes the stage logic, while every context
''' property and helper is forwarded to the object held in Inner. Only Executar must be supplied;
''' Aplicavel, Validar, Antes_Efetivar, Durante_Efetivacao, Antes_Enviar_Nota and Permitir_Troca are
''' Overridable, with defaults of True, empty bodies and False. Reads and helper calls from the
''' subclass pass straight to Inner, and Inner's results come back unchanged. Inner is the only
''' state the class keeps, so it must be set before any forwarded member runs.
''' </summary>
Public MustInherit Class Mecanica_Promocao_Dinamica_Base_Proxy
    Implements IMecanica_Promocao_Dinamica_Base

    ''' <summary>
    ''' Each forwarded member dereferences this, so while it is Nothing any of them raises
    ''' NullReferenceException; assigning another instance redirects every later call.
    ''' </summary>
    Public Property Inner As IMecanica_Promocao_Dinamica_Base

    ''' <summary>
    ''' Defaults to True, so a subclass that does not override it always answers True.
    ''' </summary>
    Public Overridable Function Aplicavel() As Boolean Implements IMecanica_Promocao_Dinamica_Base.Aplicavel
        Return True
    End Function

    ''' <summary>
    ''' Each read-only property below reads Inner's value anew on every access, with no caching, so
    ''' results follow whatever Inner currently exposes.
    ''' </summary>
    Public ReadOnly Property Cliente As IMecanica_Promocao_Dinamica_Cliente Implements IMecanica_Promocao_Dinamica_Base.Cliente
        Get
            Return Inner.Cliente
        End Get
    End Property

    Public ReadOnly Property Filial As IMecanica_Promocao_Dinamica_Filial Implements IMecanica_Promocao_Dinamica_Base.Filial
        Get
            Return Inner.Filial
        End Get
    End Property

    Public ReadOnly Property Item_Na_Troca As IMecanica_Promocao_Dinamica_Itens Implements IMecanica_Promocao_Dinamica_Base.Item_Na_Troca
        Get
            Return Inner.Item_Na_Troca
        End Get
    End Property

    Public ReadOnly Property Itens As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens) Implements IMecanica_Promocao_Dinamica_Base.Itens
        Get
            Return Inner.Itens
        End Get
    End Property

    Public ReadOnly Property Itens_Agrupados As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Agrupados) Implements IMecanica_Promocao_Dinamica_Base.Itens_Agrupados
        Get
            Return Inner.Itens_Agrupados
        End Get
    End Property

    Public ReadOnly Property Itens_Aplicaveis As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Aplicaveis) Implements IMecanica_Promocao_Dinamica_Base.Itens_Aplicaveis
        Get
            Return Inner.Itens_Aplicaveis
        End Get
    End Property

    Public ReadOnly Property Lista_Produtos_Condicionantes As IEnumerable(Of IMecanica_Promocao_Dinamica_Produtos_Condicionantes) Implements IMecanica_Promocao_Dinamica_Base.Lista_Produtos_Condicionantes
        Get
            Return Inner.Lista_Produtos_Condicionantes
        End Get
    End Property

    Public ReadOnly Property Movimento As IMecanica_Promocao_Dinamica_Movimento Implements IMecanica_Promocao_Dinamica_Base.Movimento
        Get
            Return Inner.Movimento
        End Get
    End Property

    Public ReadOnly Property Operacao As IMecanica_Promocao_Dinamica_Operacao Implements IMecanica_Promocao_Dinamica_Base.Operacao
        Get
            Return Inner.Operacao
        End Get
    End Property

    Public ReadOnly Property Documento_Fiscal_Enviando As IMecanica_Promocao_Dinamica_Documento_Fiscal Implements IMecanica_Promocao_Dinamica_Base.Documento_Fiscal_Enviando
        Get
            Return Inner.Documento_Fiscal_Enviando
        End Get
    End Property

    ''' <summary>
    ''' The only member without a body; every concrete subclass must implement it.
    ''' </summary>
    Public MustOverride Sub Executar() Implements IMecanica_Promocao_Dinamica_Base.Executar

    ''' <summary>
    ''' The stage hooks below are empty by default, so a subclass overrides only the stages it needs
    ''' and the rest do nothing.
    ''' </summary>
    Public Overridable Sub Validar() Implements IMecanica_Promocao_Dinamica_Base.Validar

    End Sub

    Public Overridable Sub Antes_Efetivar() Implements IMecanica_Promocao_Dinamica_Base.Antes_Efetivar

    End Sub

    Public Overridable Sub Durante_Efetivacao() Implements IMecanica_Promocao_Dinamica_Base.Durante_Efetivacao

    End Sub

    Public Overridable Sub Antes_Enviar_Nota() Implements IMecanica_Promocao_Dinamica_Base.Antes_Enviar_Nota

    End Sub

    ''' <summary>
    ''' Defaults to False; a subclass must override it to answer True.
    ''' </summary>
    Public Overridable Function Permitir_Troca() As Boolean Implements IMecanica_Promocao_Dinamica_Base.Permitir_Troca
        Return False
    End Function

    ''' <summary>
    ''' Not Overridable, unlike the hooks above: the list lookup and the two general discount
    ''' helpers always go straight to Inner with their arguments unchanged.
    ''' </summary>
    Public Function Lista_Produtos(Nome As String) As IEnumerable(Of IMecanica_Promocao_Dinamica_Produtos) Implements IMecanica_Promocao_Dinamica_Base.Lista_Produtos
        Return Inner.Lista_Produtos(Nome)
    End Function

    Public Function Aplicar_Desconto_Percentual_Geral(Itens_Para_Associar As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Aplicaveis), Desconto_Percentual As Decimal) As Decimal Implements IMecanica_Promocao_Dinamica_Base.Aplicar_Desconto_Percentual_Geral
        Return Inner.Aplicar_Desconto_Percentual_Geral(Itens_Para_Associar, Desconto_Percentual)
    End Function

    Public Function Aplicar_Desconto_Valor_Geral(Itens_Para_Associar As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Aplicaveis), Desconto_Valor As Decimal) As Decimal Implements IMecanica_Promocao_Dinamica_Base.Aplicar_Desconto_Valor_Geral
        Return Inner.Aplicar_Desconto_Valor_Geral(Itens_Para_Associar, Desconto_Valor)
    End Function

    ''' <summary>
    ''' Protected, yet still callable through an IMecanica_Promocao_Dinamica_Base reference because
    ''' it implements that interface member. Parametros is passed as the array itself, so Inner's
    ''' ParamArray receives the same values rather than a one-element array wrapping them.
    ''' </summary>
    Protected Function Retornar_Lista_SQL(SQL As String, ParamArray Parametros() As Object) As List(Of IDictionary(Of String, Object)) Implements IMecanica_Promocao_Dinamica_Base.Retornar_Lista_SQL
        Return Inner.Retornar_Lista_SQL(SQL, Parametros)
    End Function

    Protected Function Retornar_Item_SQL(SQL As String, ParamArray Parametros() As Object) As Object Implements IMecanica_Promocao_Dinamica_Base.Retornar_Item_SQL
        Return Inner.Retornar_Item_SQL(SQL, Parametros)
    End Function

    ''' <summary>
    ''' Message and validation helpers only forward to Inner; what a message or failed validation
    ''' does is decided there.
    ''' </summary>
    Protected Sub Exibir_Mensagem(Texto As String) Implements IMecanica_Promocao_Dinamica_Base.Exibir_Mensagem
        Inner.Exibir_Mensagem(Texto)
    End Sub

    Protected Sub Validar_Parametro(Parametro As String, Mensagem As String) Implements IMecanica_Promocao_Dinamica_Base.Validar_Parametro
        Inner.Validar_Parametro(Parametro, Mensagem)
    End Sub

    Protected Sub Validar_Efetivacao(Mensagem As String) Implements IMecanica_Promocao_Dinamica_Base.Validar_Efetivacao
        Inner.Validar_Efetivacao(Mensagem)
    End Sub

    Protected Sub Validar_Durante_Efetivacao(Mensagem As String) Implements IMecanica_Promocao_Dinamica_Base.Validar_Durante_Efetivacao
        Inner.Validar_Durante_Efetivacao(Mensagem)
    End Sub

    Protected Sub Validar_Envio_Nota(Mensagem As String) Implements IMecanica_Promocao_Dinamica_Base.Validar_Envio_Nota
        Inner.Validar_Envio_Nota(Mensagem)
    End Sub

    ''' <summary>
    ''' Each typed parameter getter passes the name to Inner's matching getter, so conversion and
    ''' missing-name behavior come from Inner.
    ''' </summary>
    Protected Function Parametro_Texto(Nome As String) As String Implements IMecanica_Promocao_Dinamica_Base.Parametro_Texto
        Return Inner.Parametro_Texto(Nome)
    End Function

    Protected Function Parametro_Inteiro(Nome As String) As Integer Implements IMecanica_Promocao_Dinamica_Base.Parametro_Inteiro
        Return Inner.Parametro_Inteiro(Nome)
    End Function

    Protected Function Parametro_Decimal(Nome As String) As Decimal Implements IMecanica_Promocao_Dinamica_Base.Parametro_Decimal
        Return Inner.Parametro_Decimal(Nome)
    End Function

    Protected Function Parametro_Bool(Nome As String) As Boolean Implements IMecanica_Promocao_Dinamica_Base.Parametro_Bool
        Return Inner.Parametro_Bool(Nome)
    End Function

    ''' <summary>
    ''' Protected Friend makes these reachable from subclasses and from code in the same assembly.
    ''' Each overload forwards to Inner's overload of the same parameter type, since Valor's
    ''' declared type picks the match at compile time.
    ''' </summary>
    Protected Friend Sub Trace(Valor As String) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Inner.Trace(Valor)
    End Sub

    Protected Friend Sub Trace(Valor As Integer) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Inner.Trace(Valor)
    End Sub

    Protected Friend Sub Trace(Valor As Decimal) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Inner.Trace(Valor)
    End Sub

    Protected Friend Sub Trace(Valor As Boolean) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Inner.Trace(Valor)
    End Sub

    Protected Friend Sub Trace(Valor As Date) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Inner.Trace(Valor)
    End Sub

    Protected Friend Sub Trace(Valor As Double) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Inner.Trace(Valor)
    End Sub

    ''' <summary>
    ''' Receives values whose static type is Object and forwards them unchanged.
    ''' </summary>
    Protected Friend Sub Trace(Valor As Object) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Inner.Trace(Valor)
    End Sub
End Class
