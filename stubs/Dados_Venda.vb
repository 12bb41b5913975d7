' Stand-in for the host program (the sales program that runs scripts): plain classes that hold
' one sale's data as the JSON gives it, behind the library's data interfaces.

Public Class Cliente
    Implements IMecanica_Promocao_Dinamica_Cliente
    Public Property Bairro As String Implements IMecanica_Promocao_Dinamica_Cliente.Bairro
    Public Property Cidade As String Implements IMecanica_Promocao_Dinamica_Cliente.Cidade
    Public Property Codigo As Long Implements IMecanica_Promocao_Dinamica_Cliente.Codigo
    Public Property Contatos As New List(Of Cliente_Contato)
    Public Property Data_Aniversario As Date? Implements IMecanica_Promocao_Dinamica_Cliente.Data_Aniversario
    Public Property Estado As String Implements IMecanica_Promocao_Dinamica_Cliente.Estado
    Public Property Idade As Integer Implements IMecanica_Promocao_Dinamica_Cliente.Idade
    Public Property Nome As String Implements IMecanica_Promocao_Dinamica_Cliente.Nome
    Public Property Numero As String Implements IMecanica_Promocao_Dinamica_Cliente.Numero
    Public Property Ordem As Integer Implements IMecanica_Promocao_Dinamica_Cliente.Ordem
    Public Property Cliente_Balcao As Boolean Implements IMecanica_Promocao_Dinamica_Cliente.Cliente_Balcao

    Private ReadOnly Property Contatos_Cliente As IEnumerable(Of IMecanica_Promocao_Dinamica_Cliente_Contato) Implements IMecanica_Promocao_Dinamica_Cliente.Contatos
        Get
            Return Contatos
        End Get
    End Property
End Class

Public Class Cliente_Contato
    Implements IMecanica_Promocao_Dinamica_Cliente_Contato
    Public Property Data_Aniversario As Date? Implements IMecanica_Promocao_Dinamica_Cliente_Contato.Data_Aniversario
    Public Property Email As String Implements IMecanica_Promocao_Dinamica_Cliente_Contato.Email
    Public Property Nome As String Implements IMecanica_Promocao_Dinamica_Cliente_Contato.Nome
    Public Property Tipo_Email As String Implements IMecanica_Promocao_Dinamica_Cliente_Contato.Tipo_Email
End Class

Public Class Filial
    Implements IMecanica_Promocao_Dinamica_Filial
    Public Property Codigo As Integer Implements IMecanica_Promocao_Dinamica_Filial.Codigo
    Public Property Nome As String Implements IMecanica_Promocao_Dinamica_Filial.Nome
    Public Property Ordem As Integer Implements IMecanica_Promocao_Dinamica_Filial.Ordem
End Class

Public Class Movimento
    Implements IMecanica_Promocao_Dinamica_Movimento
    Public Property Ordem As Integer Implements IMecanica_Promocao_Dinamica_Movimento.Ordem
    Public Property Ordem_Cli_For As Integer Implements IMecanica_Promocao_Dinamica_Movimento.Ordem_Cli_For
    Public Property Ordem_Filial As Integer Implements IMecanica_Promocao_Dinamica_Movimento.Ordem_Filial
    Public Property Ordem_Operacao As Integer Implements IMecanica_Promocao_Dinamica_Movimento.Ordem_Operacao
    Public Property Preco_Final_Somado As Decimal Implements IMecanica_Promocao_Dinamica_Movimento.Preco_Final_Somado
    Public Property Preco_Total_Sem_Desconto_Somado As Decimal Implements IMecanica_Promocao_Dinamica_Movimento.Preco_Total_Sem_Desconto_Somado
    Public Property Sequencia As Integer Implements IMecanica_Promocao_Dinamica_Movimento.Sequencia
    Public Property Tipo_Operacao As String Implements IMecanica_Promocao_Dinamica_Movimento.Tipo_Operacao
End Class

Public Class Operacao
    Implements IMecanica_Promocao_Dinamica_Operacao
    Public Property Codigo As Integer Implements IMecanica_Promocao_Dinamica_Operacao.Codigo
    Public Property Nome As String Implements IMecanica_Promocao_Dinamica_Operacao.Nome
    Public Property Tipo As String Implements IMecanica_Promocao_Dinamica_Operacao.Tipo
End Class

Public Class Documento_Fiscal
    Implements IMecanica_Promocao_Dinamica_Documento_Fiscal
    Public Property Modelo As String Implements IMecanica_Promocao_Dinamica_Documento_Fiscal.Modelo
End Class

Public Class Produto
    Implements IMecanica_Promocao_Dinamica_Produtos, IMecanica_Promocao_Dinamica_Produtos_Condicionantes
    Public Property Ordem_Prod_Serv As Integer Implements IMecanica_Promocao_Dinamica_Produtos.Ordem_Prod_Serv, IMecanica_Promocao_Dinamica_Produtos_Condicionantes.Ordem_Prod_Serv
End Class

Public Class Item_Lote
    Implements IMecanica_Promocao_Dinamica_Itens_Lote
    Public Property Data_Fabricacao As Date? Implements IMecanica_Promocao_Dinamica_Itens_Lote.Data_Fabricacao
    Public Property Data_Validade As Date? Implements IMecanica_Promocao_Dinamica_Itens_Lote.Data_Validade
    Public Property Lote As String Implements IMecanica_Promocao_Dinamica_Itens_Lote.Lote
    Public Property Quantidade_Utilizada As Decimal? Implements IMecanica_Promocao_Dinamica_Itens_Lote.Quantidade_Utilizada
End Class

Public Class Item_Serie
    Implements IMecanica_Promocao_Dinamica_Itens_Serie
    Public Property Serie As String Implements IMecanica_Promocao_Dinamica_Itens_Serie.Serie
End Class

''' <summary>
''' The lines of one Ordem_Prod_Serv; Item is the first of them.
''' </summary>
Public Class Grupo_Itens
    Implements IMecanica_Promocao_Dinamica_Itens_Agrupados

    Public Sub New(Itens As IMecanica_Promocao_Dinamica_Itens())
        Agrupados = Itens
    End Sub

    Public ReadOnly Property Agrupados As IMecanica_Promocao_Dinamica_Itens() Implements IMecanica_Promocao_Dinamica_Itens_Agrupados.Agrupados

    Public ReadOnly Property Item As IMecanica_Promocao_Dinamica_Itens Implements IMecanica_Promocao_Dinamica_Itens_Agrupados.Item
        Get
            Return Agrupados(0)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of IMecanica_Promocao_Dinamica_Itens) Implements IEnumerable(Of IMecanica_Promocao_Dinamica_Itens).GetEnumerator
        Return CType(Agrupados, IEnumerable(Of IMecanica_Promocao_Dinamica_Itens)).GetEnumerator()
    End Function

    Private Function GetEnumerator_Geral() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class
