' Stand-in for the host program (the sales program that runs promotion scripts). It is not that
' program: it holds one sale loaded from JSON and serves the host's services from that data, so
' that a script's Inner can be set and its jobs run here.

Public Class Venda_Simulada
    Implements IMecanica_Promocao_Dinamica_Base

    Public Property Cliente As Cliente
    Public Property Filial As Filial
    Public Property Itens As New List(Of Item_Venda)
    Public Property Item_Na_Troca As Item_Venda
    Public Property Lista_Produtos_Condicionantes As New List(Of Produto)
    Public Property Movimento As Movimento
    Public Property Operacao As Operacao
    Public Property Documento_Fiscal_Enviando As Documento_Fiscal
    Public Property Listas_Produtos As New Dictionary(Of String, List(Of Produto))
    Public Property Parametros As New Dictionary(Of String, String)
    Public Property Carga_SQL As New List(Of String)
    Public ReadOnly Property Log As New List(Of String)
    ' Message of the first refusal from a Validar_* service; Nothing while the sale may go on.
    Public Property Recusa As String
    Private Grupos As List(Of Grupo_Itens)
    Private Banco As SqliteConnection

    Public Shared Function Carregar(Json As String) As Venda_Simulada
        Dim Venda = JsonSerializer.Deserialize(Of Venda_Simulada)(Json)
        Venda.Grupos = Venda.Itens.GroupBy(Function(Item) Item.Ordem_Prod_Serv).Select(Function(Linhas) New Grupo_Itens(Linhas.ToArray())).ToList()
        Venda.Banco = New SqliteConnection("Data Source=:memory:")
        Venda.Banco.Open()
        For Each SQL In Venda.Carga_SQL
            Venda.Comando_SQL(SQL, {}).ExecuteNonQuery()
        Next
        Return Venda
    End Function

    Private ReadOnly Property Cliente_Venda As IMecanica_Promocao_Dinamica_Cliente Implements IMecanica_Promocao_Dinamica_Base.Cliente
        Get
            Return Cliente
        End Get
    End Property

    Private ReadOnly Property Filial_Venda As IMecanica_Promocao_Dinamica_Filial Implements IMecanica_Promocao_Dinamica_Base.Filial
        Get
            Return Filial
        End Get
    End Property

    Private ReadOnly Property Itens_Venda As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens) Implements IMecanica_Promocao_Dinamica_Base.Itens
        Get
            Return Itens
        End Get
    End Property

    Private ReadOnly Property Itens_Aplicaveis As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Aplicaveis) Implements IMecanica_Promocao_Dinamica_Base.Itens_Aplicaveis
        Get
            Return Itens
        End Get
    End Property

    Private ReadOnly Property Itens_Agrupados As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Agrupados) Implements IMecanica_Promocao_Dinamica_Base.Itens_Agrupados
        Get
            Return Grupos
        End Get
    End Property

    Private ReadOnly Property Item_Na_Troca_Venda As IMecanica_Promocao_Dinamica_Itens Implements IMecanica_Promocao_Dinamica_Base.Item_Na_Troca
        Get
            Return Item_Na_Troca
        End Get
    End Property

    Private ReadOnly Property Produtos_Condicionantes_Venda As IEnumerable(Of IMecanica_Promocao_Dinamica_Produtos_Condicionantes) Implements IMecanica_Promocao_Dinamica_Base.Lista_Produtos_Condicionantes
        Get
            Return Lista_Produtos_Condicionantes
        End Get
    End Property

    Private ReadOnly Property Movimento_Venda As IMecanica_Promocao_Dinamica_Movimento Implements IMecanica_Promocao_Dinamica_Base.Movimento
        Get
            Return Movimento
        End Get
    End Property

    Private ReadOnly Property Operacao_Venda As IMecanica_Promocao_Dinamica_Operacao Implements IMecanica_Promocao_Dinamica_Base.Operacao
        Get
            Return Operacao
        End Get
    End Property

    Private ReadOnly Property Documento_Fiscal_Venda As IMecanica_Promocao_Dinamica_Documento_Fiscal Implements IMecanica_Promocao_Dinamica_Base.Documento_Fiscal_Enviando
        Get
            Return Documento_Fiscal_Enviando
        End Get
    End Property

    ' The script's own members: the host never serves them from Inner.
    Public Function Membro_Do_Script() As Boolean Implements IMecanica_Promocao_Dinamica_Base.Aplicavel, IMecanica_Promocao_Dinamica_Base.Permitir_Troca
        Return False
    End Function

    Public Sub Etapa_Do_Script() Implements IMecanica_Promocao_Dinamica_Base.Executar, IMecanica_Promocao_Dinamica_Base.Validar, IMecanica_Promocao_Dinamica_Base.Antes_Efetivar, IMecanica_Promocao_Dinamica_Base.Durante_Efetivacao, IMecanica_Promocao_Dinamica_Base.Antes_Enviar_Nota
    End Sub

    Public Function Lista_Produtos(Nome As String) As IEnumerable(Of IMecanica_Promocao_Dinamica_Produtos) Implements IMecanica_Promocao_Dinamica_Base.Lista_Produtos
        Return Listas_Produtos.GetValueOrDefault(Nome, New List(Of Produto))
    End Function

    Public Function Aplicar_Desconto_Percentual_Geral(Itens_Para_Associar As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Aplicaveis), Desconto_Percentual As Decimal) As Decimal Implements IMecanica_Promocao_Dinamica_Base.Aplicar_Desconto_Percentual_Geral
        Return Itens_Para_Associar.Sum(Function(Item) Item.Aplicar_Desconto_Percentual(Desconto_Percentual))
    End Function

    ' Spreads Desconto_Valor over the items in proportion to their total without discount.
    Public Function Aplicar_Desconto_Valor_Geral(Itens_Para_Associar As IEnumerable(Of IMecanica_Promocao_Dinamica_Itens_Aplicaveis), Desconto_Valor As Decimal) As Decimal Implements IMecanica_Promocao_Dinamica_Base.Aplicar_Desconto_Valor_Geral
        Dim Itens = Itens_Para_Associar.ToList()
        Dim Total = Itens.Sum(Function(Item) Item.Preco_Total_Sem_Desconto)
        Return Itens.Sum(Function(Item) Item.Aplicar_Desconto_Valor(Math.Round(Desconto_Valor * Item.Preco_Total_Sem_Desconto / Total, 2)))
    End Function

    ' Parametros bind in order to ?1, ?2, ...
    Private Function Comando_SQL(SQL As String, Parametros() As Object) As SqliteCommand
        Dim Comando = Banco.CreateCommand()
        Comando.CommandText = SQL
        For Indice = 0 To Parametros.Length - 1
            Comando.Parameters.AddWithValue("?" & (Indice + 1), If(Parametros(Indice), DBNull.Value))
        Next
        Return Comando
    End Function

    Public Function Retornar_Lista_SQL(SQL As String, ParamArray Parametros() As Object) As List(Of IDictionary(Of String, Object)) Implements IMecanica_Promocao_Dinamica_Base.Retornar_Lista_SQL
        Dim Linhas As New List(Of IDictionary(Of String, Object))
        Using Leitor = Comando_SQL(SQL, Parametros).ExecuteReader()
            While Leitor.Read()
                Dim Linha As New Dictionary(Of String, Object)
                For Coluna = 0 To Leitor.FieldCount - 1
                    Linha(Leitor.GetName(Coluna)) = If(Leitor.IsDBNull(Coluna), Nothing, Leitor.GetValue(Coluna))
                Next
                Linhas.Add(Linha)
            End While
        End Using
        Return Linhas
    End Function

    Public Function Retornar_Item_SQL(SQL As String, ParamArray Parametros() As Object) As Object Implements IMecanica_Promocao_Dinamica_Base.Retornar_Item_SQL
        Dim Valor = Comando_SQL(SQL, Parametros).ExecuteScalar()
        Return If(Convert.IsDBNull(Valor), Nothing, Valor)
    End Function

    Public Function Parametro_Texto(Nome As String) As String Implements IMecanica_Promocao_Dinamica_Base.Parametro_Texto
        Return Parametros.GetValueOrDefault(Nome, "")
    End Function

    Public Function Parametro_Inteiro(Nome As String) As Integer Implements IMecanica_Promocao_Dinamica_Base.Parametro_Inteiro
        Dim Valor As Integer
        Integer.TryParse(Parametro_Texto(Nome), NumberStyles.Integer, CultureInfo.InvariantCulture, Valor)
        Return Valor
    End Function

    Public Function Parametro_Decimal(Nome As String) As Decimal Implements IMecanica_Promocao_Dinamica_Base.Parametro_Decimal
        Dim Valor As Decimal
        Decimal.TryParse(Parametro_Texto(Nome), NumberStyles.Number, CultureInfo.InvariantCulture, Valor)
        Return Valor
    End Function

    Public Function Parametro_Bool(Nome As String) As Boolean Implements IMecanica_Promocao_Dinamica_Base.Parametro_Bool
        Dim Valor As Boolean
        Boolean.TryParse(Parametro_Texto(Nome), Valor)
        Return Valor
    End Function

    Public Sub Validar_Parametro(Parametro As String, Mensagem As String) Implements IMecanica_Promocao_Dinamica_Base.Validar_Parametro
        If String.IsNullOrWhiteSpace(Parametro_Texto(Parametro)) Then Recusar("Validar_Parametro", Mensagem)
    End Sub

    Public Sub Validar_Efetivacao(Mensagem As String) Implements IMecanica_Promocao_Dinamica_Base.Validar_Efetivacao
        Recusar("Validar_Efetivacao", Mensagem)
    End Sub

    Public Sub Validar_Durante_Efetivacao(Mensagem As String) Implements IMecanica_Promocao_Dinamica_Base.Validar_Durante_Efetivacao
        Recusar("Validar_Durante_Efetivacao", Mensagem)
    End Sub

    Public Sub Validar_Envio_Nota(Mensagem As String) Implements IMecanica_Promocao_Dinamica_Base.Validar_Envio_Nota
        Recusar("Validar_Envio_Nota", Mensagem)
    End Sub

    Private Sub Recusar(Servico As String, Mensagem As String)
        Registrar(Servico, Mensagem)
        Recusa = If(Recusa, Mensagem)
    End Sub

    ' A Trace line names the overload's type.
    Private Sub Registrar(Servico As String, Valor As Object)
        Log.Add(Servico & ": " & Convert.ToString(Valor, CultureInfo.InvariantCulture))
    End Sub

    Public Sub Exibir_Mensagem(Texto As String) Implements IMecanica_Promocao_Dinamica_Base.Exibir_Mensagem
        Registrar("Exibir_Mensagem", Texto)
    End Sub

    Public Sub Trace(Valor As String) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Registrar("Trace(String)", Valor)
    End Sub

    Public Sub Trace(Valor As Integer) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Registrar("Trace(Integer)", Valor)
    End Sub

    Public Sub Trace(Valor As Decimal) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Registrar("Trace(Decimal)", Valor)
    End Sub

    Public Sub Trace(Valor As Boolean) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Registrar("Trace(Boolean)", Valor)
    End Sub

    Public Sub Trace(Valor As Date) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Registrar("Trace(Date)", Valor)
    End Sub

    Public Sub Trace(Valor As Double) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Registrar("Trace(Double)", Valor)
    End Sub

    Public Sub Trace(Valor As Object) Implements IMecanica_Promocao_Dinamica_Base.Trace
        Registrar("Trace(Object)", Valor)
    End Sub
End Class
