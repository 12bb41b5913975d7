' The host's part and no more: loads the input into the stand-in of stubs/, sets the script's Inner
' and calls the scripts through the library's contracts in the host's order.
Module Programa

    Function Main(Argumentos As String()) As Integer
        If Argumentos.Length = 2 AndAlso Argumentos(0) = "promocao" Then Return Promocao(Argumentos(1))
        If Argumentos.Length = 2 AndAlso Argumentos(0) = "importacao" Then Return Importacao(Argumentos(1))
        Console.Error.WriteLine("Uso: promocao <venda.json> | importacao <produtos.csv>")
        Return 2
    End Function

    ''' <summary>
    ''' Validar; then Aplicavel and, when True, the other stages; a refusal stops the sale there.
    ''' </summary>
    Function Promocao(Caminho As String) As Integer
        Dim Venda = Venda_Simulada.Carregar(File.ReadAllText(Caminho))
        Dim Script As IMecanica_Promocao_Dinamica_Base = New Promocao_Exemplo With {.Inner = Venda}
        Script.Validar()
        If Venda.Recusa Is Nothing AndAlso Script.Aplicavel() Then
            For Each Etapa In New Action() {AddressOf Script.Executar, AddressOf Script.Antes_Efetivar, AddressOf Script.Durante_Efetivacao, AddressOf Script.Antes_Enviar_Nota}
                Etapa()
                If Venda.Recusa IsNot Nothing Then Exit For
            Next
        End If
        Venda.Log.ForEach(AddressOf Console.WriteLine)
        For Each Item In Venda.Itens
            Console.WriteLine(String.Format(CultureInfo.InvariantCulture, "Item {0} {1}: sem desconto {2:0.00}, desconto {3:0.00}, final {4:0.00}", Item.Numero_Linha, Item.Nome_Completo, Item.Preco_Total_Sem_Desconto, Item.Desconto, Item.Preco_Final))
        Next
        If Venda.Recusa IsNot Nothing Then
            Console.WriteLine("Venda recusada: " & Venda.Recusa)
            Return 1
        End If
        If Venda.Item_Na_Troca IsNot Nothing Then Console.WriteLine("Troca permitida: " & Script.Permitir_Troca())
        Return 0
    End Function

    ''' <summary>
    ''' Runs the post-processing script for each row of a CSV file with a header.
    ''' </summary>
    Function Importacao(Caminho As String) As Integer
        Dim Linhas = File.ReadAllLines(Caminho)
        Dim Cabecalho = Linhas(0).Split(","c)
        For Each Linha In Linhas.Skip(1)
            Dim Campos = Linha.Split(","c)
            Dim Script As IPos_Processamento_Base = New Pos_Processamento_Exemplo
            For Indice = 0 To Cabecalho.Length - 1
                Script.Linha_Arquivo(Cabecalho(Indice)) = Campos(Indice)
                Script.Produto_Importado(Cabecalho(Indice)) = Importar(Campos(Indice))
            Next
            Script.Executar()
            Console.WriteLine(String.Join("; ", Script.Produto_Importado.Select(Function(Campo) Campo.Key & "=" & Convert.ToString(Campo.Value, CultureInfo.InvariantCulture))))
        Next
        Return 0
    End Function

    ''' <summary>
    ''' A field as the host imports it: a number, a text, or Nothing when blank.
    ''' </summary>
    Function Importar(Texto As String) As Object
        Dim Numero As Decimal
        If Decimal.TryParse(Texto, NumberStyles.Number, CultureInfo.InvariantCulture, Numero) Then Return Numero
        Return If(Texto.Trim() = "", Nothing, Texto)
    End Function

End Module
