''' <summary>
''' Checks that the sample script trims and upper-cases the description, giving "A" from " a ". It
''' sets Preco_Venda beforehand so the pricing branch, which needs Preco_Costo, is skipped.
''' </summary>
Public Class Testes_Pos_Processamento

    <Fact>
    Public Sub Script_Roda_Na_Linha_Importada()
        Dim Script As IPos_Processamento_Base = New Pos_Processamento_Exemplo
        Script.Linha_Arquivo("Descricao") = " a "
        Script.Produto_Importado("Preco_Venda") = 1D
        Script.Executar()
        Assert.Equal("A", CStr(Script.Produto_Importado("Descricao")))
    End Sub

End Class
