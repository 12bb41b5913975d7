''' <summary>
''' One test per job of the proxy: a script inheriting Mecanica_Promocao_Dinamica_Base_Proxy, its
''' Inner set to the stand-in host, called as the host calls it or through its own members.
''' </summary>
Public Class Testes_Proxy

    ''' <summary>
    ''' Script_Teste overrides only Executar, so every other member comes from the proxy base.
    ''' Executado records whether a call through the contract reached the override.
    ''' </summary>
    Private Class Script_Teste
        Inherits Mecanica_Promocao_Dinamica_Base_Proxy
        Public Executado As Boolean

        Public Overrides Sub Executar()
            Executado = True
        End Sub
    End Class

    ''' <summary>
    ''' Every data member is given as a non-null object so the reference test can require NotNull.
    ''' The item totals 200 × 2 = 400 and 15 × 1 = 15 drive the discount figures. Carga_SQL builds
    ''' table T, where each (A, B) pair picks exactly one Nome. Vazio holds only a space.
    ''' </summary>
    Private Const Venda_Json As String = "{""Cliente"": {""Contatos"": []}, ""Filial"": {}, ""Operacao"": {}, ""Movimento"": {},
        ""Documento_Fiscal_Enviando"": {}, ""Item_Na_Troca"": {}, ""Lista_Produtos_Condicionantes"": [{}],
        ""Itens"": [{""Ordem_Prod_Serv"": 10, ""Preco_Unitario"": 200, ""Quantidade"": 2}, {""Ordem_Prod_Serv"": 20, ""Preco_Unitario"": 15, ""Quantidade"": 1}],
        ""Listas_Produtos"": {""L"": [{""Ordem_Prod_Serv"": 10}, {""Ordem_Prod_Serv"": 20}]},
        ""Parametros"": {""Texto"": ""abc"", ""Inteiro"": ""42"", ""Decimal"": ""2.5"", ""Bool"": ""true"", ""Vazio"": "" ""},
        ""Carga_SQL"": [""CREATE TABLE T (A, B, Nome)"", ""INSERT INTO T VALUES (1, 1, 'x'), (1, 2, 'y'), (2, 2, 'z')""]}"

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so each test starts with a freshly
    ''' loaded sale, an empty Log and no Recusa.
    ''' </summary>
    Private ReadOnly Venda As Venda_Simulada = Venda_Simulada.Carregar(Venda_Json)
    Private ReadOnly Script As New Script_Teste
    ''' <summary>
    ''' The script as the host reaches it.
    ''' </summary>
    Private ReadOnly Contrato As IMecanica_Promocao_Dinamica_Base = Script

    ''' <summary>
    ''' Inner must be set before any inherited member is reached. The last test shows that without
    ''' it, data reads and services throw NullReferenceException.
    ''' </summary>
    Public Sub New()
        Script.Inner = Venda
    End Sub

    ''' <summary>
    ''' Inner's Aplicavel returns False, so True here shows the proxy answers it itself. Executado
    ''' staying False through the other stages shows none of them runs the Executar override, and
    ''' the empty log shows they wrote nothing to Inner.
    ''' </summary>
    <Fact>
    Public Sub Etapas_Padrao_E_Executar_Do_Script()
        Assert.True(Contrato.Aplicavel())
        Assert.False(Contrato.Permitir_Troca())
        Contrato.Validar()
        Contrato.Antes_Efetivar()
        Contrato.Durante_Efetivacao()
        Contrato.Antes_Enviar_Nota()
        Assert.False(Script.Executado)
        Assert.Empty(Venda.Log)
        Contrato.Executar()
        Assert.True(Script.Executado)
    End Sub

    <Fact>
    Public Sub Dados_Da_Venda_Sao_Os_De_Inner()
        Dim Inner As IMecanica_Promocao_Dinamica_Base = Venda
        ' Esperados reads through Inner's interface and Lidos through the script. Comparing them
        ' by reference shows the proxy hands back Inner's own objects.
        Dim Esperados = New Object() {Inner.Cliente, Inner.Filial, Inner.Itens, Inner.Itens_Agrupados, Inner.Item_Na_Troca, Inner.Itens_Aplicaveis, Inner.Lista_Produtos_Condicionantes, Inner.Movimento, Inner.Operacao, Inner.Documento_Fiscal_Enviando}
        Dim Lidos = New Object() {Script.Cliente, Script.Filial, Script.Itens, Script.Itens_Agrupados, Script.Item_Na_Troca, Script.Itens_Aplicaveis, Script.Lista_Produtos_Condicionantes, Script.Movimento, Script.Operacao, Script.Documento_Fiscal_Enviando}
        Assert.All(Esperados, Sub(Valor) Assert.NotNull(Valor))
        Assert.Equal(Esperados, Lidos, ReferenceEqualityComparer.Instance)
    End Sub

    <Fact>
    Public Sub Lista_De_Produtos_E_Descontos_Gerais_Chegam_A_Inner()
        Assert.Equal({10, 20}, Script.Lista_Produtos("L").Select(Function(Produto) Produto.Ordem_Prod_Serv))
        Dim Itens = Script.Itens_Aplicaveis.ToList()
        ' Ten percent of 400 is 40 and of 15 is 1.5, which sum to 41.5 and leave finals of 360 and
        ' 13.5.
        Assert.Equal(41.5D, Script.Aplicar_Desconto_Percentual_Geral(Itens, 10))
        Assert.Equal({360D, 13.5D}, Itens.Select(Function(Item) Item.Preco_Final))
        ' The 83 is split by each item's total without discount: 83 × 400 / 415 = 80 and 83 × 15 /
        ' 415 = 3. These values replace the earlier discounts rather than adding to them, so the
        ' finals become 320 and 12.
        Assert.Equal(83D, Script.Aplicar_Desconto_Valor_Geral(Itens, 83))
        Assert.Equal({320D, 12D}, Itens.Select(Function(Item) Item.Preco_Final))
    End Sub

    <Fact>
    Public Sub SQL_Recebe_Cada_Parametro_Separado()
        ' Each (A, B) pair matches one row: 1, 2 selects only y and 2, 2 selects only z. The
        ' expected names therefore need each argument bound to its own placeholder.
        Dim Linhas = Contrato.Retornar_Lista_SQL("SELECT Nome FROM T WHERE A = ?1 AND B = ?2", 1, 2)
        Assert.Equal("y", CStr(Assert.Single(Linhas)("Nome")))
        Assert.Equal("z", CStr(Contrato.Retornar_Item_SQL("SELECT Nome FROM T WHERE A = ?1 AND B = ?2", 2, 2)))
    End Sub

    <Fact>
    Public Sub Parametros_Do_Script()
        Assert.Equal("abc", Contrato.Parametro_Texto("Texto"))
        Assert.Equal(42, Contrato.Parametro_Inteiro("Inteiro"))
        ' The text "2.5" parses with a point as the decimal separator because the parameters are
        ' read with the invariant culture.
        Assert.Equal(2.5D, Contrato.Parametro_Decimal("Decimal"))
        Assert.True(Contrato.Parametro_Bool("Bool"))
    End Sub

    <Fact>
    Public Sub Validacoes_Passam_A_Mensagem_A_Inner()
        ' Texto is filled, so it neither refuses nor logs. Vazio is only whitespace, so it
        ' refuses. The three later refusals are each logged, yet Recusa keeps the first message.
        Contrato.Validar_Parametro("Texto", "preenchido")
        Contrato.Validar_Parametro("Vazio", "em branco")
        Contrato.Validar_Efetivacao("efetivacao")
        Contrato.Validar_Durante_Efetivacao("durante")
        Contrato.Validar_Envio_Nota("nota")
        Assert.Equal("em branco", Venda.Recusa)
        Assert.Equal({"Validar_Parametro: em branco", "Validar_Efetivacao: efetivacao", "Validar_Durante_Efetivacao: durante", "Validar_Envio_Nota: nota"}, Venda.Log)
    End Sub

    <Fact>
    Public Sub Mensagem_E_Cada_Trace_Chegam_Ao_Mesmo_Tipo_Em_Inner()
        Contrato.Exibir_Mensagem("oi")
        Contrato.Trace("s")
        Contrato.Trace(1)
        Contrato.Trace(2.5D)
        Contrato.Trace(True)
        Contrato.Trace(#1/2/2026#)
        Contrato.Trace(1.5R)
        Contrato.Trace(CObj("o"))
        ' Each log tag names the overload that Inner received, showing the proxy forwards every
        ' Trace to the same-typed overload rather than to the Object one. Values are formatted
        ' with the invariant culture.
        Assert.Equal({"Exibir_Mensagem: oi", "Trace(String): s", "Trace(Integer): 1", "Trace(Decimal): 2.5", "Trace(Boolean): True", "Trace(Date): 01/02/2026 00:00:00", "Trace(Double): 1.5", "Trace(Object): o"}, Venda.Log)
    End Sub

    <Fact>
    Public Sub Sem_Inner_Lanca_NullReferenceException()
        Dim Sem_Inner As IMecanica_Promocao_Dinamica_Base = New Script_Teste
        ' Both a data property and a service are tried, showing that neither kind of member works
        ' before Inner is set.
        Assert.Throws(Of NullReferenceException)(Function() Sem_Inner.Cliente)
        Assert.Throws(Of NullReferenceException)(Sub() Sem_Inner.Trace("x"))
    End Sub

End Class
